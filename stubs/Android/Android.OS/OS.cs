// Stand-in for Mono.Android's Android.OS.Build (the device's maker and model, which the device host sets),
// Android.OS.Process and AsyncTask (work on a pool thread, its result handed to the main thread through the device
// host).
using System;
using System.Globalization;
using System.Linq;
using System.Threading.Tasks;
using Android.App;
using Android.Runtime;
using Java.Util.Concurrent;
using Jvm;

namespace Android.OS
{
	public static class Build
	{
		public static string Manufacturer { get; set; } = "unknown";

		public static string Model { get; set; } = "unknown";
	}

	public static class Process
	{
		public static int MyPid () => Environment.ProcessId;

		public static void KillProcess (int pid) => AndroidHost.Current.KillProcess (pid);
	}

	[Register ("android/os/AsyncTask", DoNotGenerateAcw = true)]
	public abstract class AsyncTask : Java.Lang.Object
	{
		public static IExecutor ThreadPoolExecutor { get; } = new PoolExecutor ();

		/// <summary>RunInBackground on a pool thread, then OnPostExecute with its result on the main thread.</summary>
		public AsyncTask ExecuteOnExecutor (IExecutor exec, params Java.Lang.Object[] @params)
		{
			Task.Run (() => {
				var result = RunInBackground (@params);
				AndroidHost.Current.Post (() => OnPostExecute (result));
			});
			return this;
		}

		protected abstract Java.Lang.Object RunInBackground (params Java.Lang.Object[] @params);

		protected virtual void OnPostExecute (Java.Lang.Object result)
		{
		}

		sealed class PoolExecutor : Java.Lang.Object, IExecutor
		{
		}
	}

	/// <summary>The typed form: parameters arrive converted to TParams, the result goes out as TResult.</summary>
	public abstract class AsyncTask<TParams, TProgress, TResult> : AsyncTask
	{
		protected abstract TResult RunInBackground (params TParams[] @params);

		protected virtual void OnPostExecute (TResult result)
		{
		}

		protected sealed override Java.Lang.Object RunInBackground (params Java.Lang.Object[] @params)
			=> new Result (RunInBackground (@params.Select (p => (TParams) Convert.ChangeType (JavaVm.Deref (p.Handle), typeof (TParams), CultureInfo.InvariantCulture)).ToArray ()));

		protected sealed override void OnPostExecute (Java.Lang.Object result) => OnPostExecute (((Result) result).Value);

		sealed class Result : Java.Lang.Object
		{
			public Result (TResult value)
			{
				Value = value;
			}

			public TResult Value { get; }
		}
	}
}
