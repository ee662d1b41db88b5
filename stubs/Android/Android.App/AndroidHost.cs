// Stands for the Android system as the app's process sees it: what the app asks of Android (start an activity or a
// service, finish with a result, set an alarm, post to the main thread, kill the process) goes to one hook,
// AndroidHost.Current, which the device host sets. The default, RecordingHost, records each request and runs nothing.
using System;
using System.Collections.Generic;
using Android.Content;

namespace Android.App
{
	public interface IAndroidHost
	{
		/// <summary>
		/// Context.StartActivity (requestCode -1) and Activity.StartActivityForResult (requestCode &gt;= 0); for a
		/// result the host later calls ((Activity) from).PerformActivityResult.
		/// </summary>
		void StartActivity (Context from, Intent intent, int requestCode);

		/// <summary>Context.StartService: the component started, or null when no service takes the intent.</summary>
		ComponentName StartService (Context from, Intent intent);

		/// <summary>Activity.Finish: activity.ResultCode and ResultData hold what SetResult set.</summary>
		void Finish (Activity activity);

		/// <summary>The activity that would take the intent, or null.</summary>
		ComponentName ResolveActivity (Intent intent);

		/// <summary>Runs the action on the app's main thread (local broadcast deliveries).</summary>
		void Post (Action action);

		/// <summary>AlarmManager.Set.</summary>
		void SetAlarm (AlarmType type, long triggerAtMillis, PendingIntent operation);

		/// <summary>Android.OS.Process.KillProcess.</summary>
		void KillProcess (int pid);
	}

	public static class AndroidHost
	{
		public static IAndroidHost Current { get; set; } = new RecordingHost ();
	}

	/// <summary>
	/// Records what the app asks of Android and runs none of it; Post runs the action at once. Explicit intents
	/// resolve to their component, others to nothing.
	/// </summary>
	public class RecordingHost : IAndroidHost
	{
		public List<(Context From, Intent Intent, int RequestCode)> StartedActivities { get; } = new List<(Context, Intent, int)> ();
		public List<Intent> StartedServices { get; } = new List<Intent> ();
		public List<Activity> Finished { get; } = new List<Activity> ();
		public List<(AlarmType Type, long TriggerAtMillis, PendingIntent Operation)> Alarms { get; } = new List<(AlarmType, long, PendingIntent)> ();
		public List<int> KilledProcesses { get; } = new List<int> ();

		public virtual void StartActivity (Context from, Intent intent, int requestCode)
		{
			lock (StartedActivities)
				StartedActivities.Add ((from, intent, requestCode));
		}

		public virtual ComponentName StartService (Context from, Intent intent)
		{
			lock (StartedServices)
				StartedServices.Add (intent);
			return intent.Component;
		}

		public virtual void Finish (Activity activity)
		{
			lock (Finished)
				Finished.Add (activity);
		}

		public virtual ComponentName ResolveActivity (Intent intent) => intent.Component;

		public virtual void Post (Action action) => action ();

		public virtual void SetAlarm (AlarmType type, long triggerAtMillis, PendingIntent operation)
		{
			lock (Alarms)
				Alarms.Add ((type, triggerAtMillis, operation));
		}

		public virtual void KillProcess (int pid)
		{
			lock (KilledProcesses)
				KilledProcesses.Add (pid);
		}
	}
}
