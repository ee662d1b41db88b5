// Stand-in for Mono.Android's Android.App.Service and IntentService; the device host runs them through the public
// Perform* bridges, as it runs an Activity (OnHandleIntent is protected, as in Android; OnCreate and OnDestroy are
// public there).
using System;
using Android.Content;
using Android.Runtime;

namespace Android.App
{
	[Register ("android/app/Service", DoNotGenerateAcw = true)]
	public abstract class Service : ContextWrapper
	{
		public virtual void OnCreate ()
		{
		}

		public virtual void OnDestroy ()
		{
		}

		public void PerformCreate () => OnCreate ();

		public void PerformDestroy () => OnDestroy ();
	}

	[Register ("android/app/IntentService", DoNotGenerateAcw = true)]
	public abstract class IntentService : Service
	{
		/// <summary>The name is the worker thread's; the device host runs the intents.</summary>
		protected IntentService (string name)
		{
		}

		protected abstract void OnHandleIntent (Intent intent);

		public void PerformHandleIntent (Intent intent) => OnHandleIntent (intent);
	}
}
