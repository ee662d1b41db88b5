// Stand-in for Mono.Android's Android.App.AlarmManager and PendingIntent: an alarm set and the intent it would
// start go to the device host (Android.App.AndroidHost).
using System;
using Android.Content;
using Android.Runtime;

namespace Android.App
{
	[Register ("android/app/AlarmManager", DoNotGenerateAcw = true)]
	public sealed class AlarmManager : Java.Lang.Object
	{
		internal static AlarmManager Instance { get; } = new AlarmManager ();

		AlarmManager ()
		{
		}

		public void Set (AlarmType type, long triggerAtMillis, PendingIntent operation) => AndroidHost.Current.SetAlarm (type, triggerAtMillis, operation);
	}

	public enum AlarmType
	{
		Rtc = 1,
	}

	/// <summary>An intent to be started later on the app's behalf.</summary>
	[Register ("android/app/PendingIntent", DoNotGenerateAcw = true)]
	public sealed class PendingIntent : Java.Lang.Object
	{
		PendingIntent (Context context, int requestCode, Intent intent, PendingIntentFlags flags)
		{
			Context = context;
			RequestCode = requestCode;
			Intent = intent;
			Flags = flags;
		}

		public Context Context { get; }
		public int RequestCode { get; }
		public Intent Intent { get; }
		public PendingIntentFlags Flags { get; }

		public static PendingIntent GetActivity (Context context, int requestCode, Intent intent, PendingIntentFlags flags)
			=> new PendingIntent (context, requestCode, intent, flags);
	}

	[Flags]
	public enum PendingIntentFlags
	{
		CancelCurrent = 0x10000000,
	}
}
