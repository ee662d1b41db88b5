// Stand-in for Mono.Android's Android.App.Application: the app's global context (Application.Context is the one
// made last) and its activity lifecycle callbacks. The device host makes it with (IntPtr.Zero, DoNotTransfer) and
// calls OnCreate. As Android gives an installed app its files folder, the app's Personal folder exists once the
// Application is made.
using System;
using System.Collections.Generic;
using System.IO;
using Android.Content;
using Android.OS;
using Android.Runtime;

namespace Android.App
{
	[Register ("android/app/Application", DoNotGenerateAcw = true)]
	public class Application : ContextWrapper
	{
		static Application current;
		readonly List<IActivityLifecycleCallbacks> callbacks = new List<IActivityLifecycleCallbacks> ();

		public Application ()
		{
			Install ();
		}

		protected Application (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer)
		{
			Install ();
		}

		void Install ()
		{
			current = this;
			Directory.CreateDirectory (Environment.GetFolderPath (Environment.SpecialFolder.Personal, Environment.SpecialFolderOption.DoNotVerify));
		}

		public static Context Context => current;

		public override Context ApplicationContext => this;

		public virtual void OnCreate ()
		{
		}

		public void RegisterActivityLifecycleCallbacks (IActivityLifecycleCallbacks callback) => callbacks.Add (callback);

		internal static void Callbacks (Action<IActivityLifecycleCallbacks> call)
		{
			if (current == null)
				return;
			foreach (var callback in current.callbacks.ToArray ())
				call (callback);
		}

		[Register ("android/app/Application$ActivityLifecycleCallbacks", DoNotGenerateAcw = true)]
		public interface IActivityLifecycleCallbacks : IJavaObject
		{
			void OnActivityCreated (Activity activity, Bundle savedInstanceState);
			void OnActivityStarted (Activity activity);
			void OnActivityResumed (Activity activity);
			void OnActivityPaused (Activity activity);
			void OnActivityStopped (Activity activity);
			void OnActivityDestroyed (Activity activity);
		}
	}

	[AttributeUsage (AttributeTargets.Class)]
	public sealed class ApplicationAttribute : Attribute
	{
	}
}
