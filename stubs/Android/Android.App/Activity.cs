// Stand-in for Mono.Android's Android.App.Activity: its intent, window, result and lifecycle. The device host runs
// the lifecycle through the public Perform* bridges (the On* members are protected, as in Android); each bridge
// also tells the Application's registered lifecycle callbacks, as Android does.
using System;
using Android.Content;
using Android.OS;
using Android.Runtime;
using Android.Views;

namespace Android.App
{
	[Register ("android/app/Activity", DoNotGenerateAcw = true)]
	public class Activity : ContextThemeWrapper
	{
		public Intent Intent { get; set; }

		public Window Window { get; } = new Window ();

		public bool IsFinishing { get; private set; }

		/// <summary>What SetResult set, for the host to hand back to the caller.</summary>
		public Result ResultCode { get; private set; } = Result.Canceled;

		public Intent ResultData { get; private set; }

		public void SetResult (Result resultCode, Intent data)
		{
			ResultCode = resultCode;
			ResultData = data;
		}

		public virtual void Finish ()
		{
			IsFinishing = true;
			AndroidHost.Current.Finish (this);
		}

		public virtual void StartActivityForResult (Intent intent, int requestCode) => AndroidHost.Current.StartActivity (this, intent, requestCode);

		public virtual void OnBackPressed () => Finish ();

		protected virtual void OnCreate (Bundle savedInstanceState)
		{
		}

		protected virtual void OnStart ()
		{
		}

		protected virtual void OnResume ()
		{
		}

		protected virtual void OnPause ()
		{
		}

		protected virtual void OnStop ()
		{
		}

		protected virtual void OnDestroy ()
		{
		}

		protected virtual void OnActivityResult (int requestCode, [GeneratedEnum] Result resultCode, Intent data)
		{
		}

		public void PerformCreate (Bundle savedInstanceState)
		{
			OnCreate (savedInstanceState);
			Application.Callbacks (c => c.OnActivityCreated (this, savedInstanceState));
		}

		public void PerformStart ()
		{
			OnStart ();
			Application.Callbacks (c => c.OnActivityStarted (this));
		}

		public void PerformResume ()
		{
			OnResume ();
			Application.Callbacks (c => c.OnActivityResumed (this));
		}

		public void PerformPause ()
		{
			OnPause ();
			Application.Callbacks (c => c.OnActivityPaused (this));
		}

		public void PerformStop ()
		{
			OnStop ();
			Application.Callbacks (c => c.OnActivityStopped (this));
		}

		public void PerformDestroy ()
		{
			OnDestroy ();
			Application.Callbacks (c => c.OnActivityDestroyed (this));
		}

		public void PerformActivityResult (int requestCode, Result resultCode, Intent data) => OnActivityResult (requestCode, resultCode, data);
	}

	public enum Result
	{
		Canceled = 0,
		Ok = -1,
	}
}
