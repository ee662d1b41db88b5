// Stand-in for Android Support's LocalBroadcastManager: broadcasts inside the app's process. It keeps the receivers
// registered with it and hands each one whose filter has the intent's action to the main thread (the device host's
// Post), where it gets OnReceive with the application context.
using System.Collections.Generic;
using System.Linq;
using Android.App;
using Android.Content;
using Android.Runtime;

namespace Android.Support.V4.Content
{
	[Register ("android/support/v4/content/LocalBroadcastManager", DoNotGenerateAcw = true)]
	public sealed class LocalBroadcastManager : Java.Lang.Object
	{
		static readonly LocalBroadcastManager instance = new LocalBroadcastManager ();
		readonly List<(BroadcastReceiver Receiver, IntentFilter Filter)> receivers = new List<(BroadcastReceiver, IntentFilter)> ();

		LocalBroadcastManager ()
		{
		}

		public static LocalBroadcastManager GetInstance (Context context) => instance;

		public void RegisterReceiver (BroadcastReceiver receiver, IntentFilter filter)
		{
			lock (receivers)
				receivers.Add ((receiver, filter));
		}

		public void UnregisterReceiver (BroadcastReceiver receiver)
		{
			lock (receivers)
				receivers.RemoveAll (r => r.Receiver == receiver);
		}

		/// <summary>False when no receiver takes the intent.</summary>
		public bool SendBroadcast (Intent intent)
		{
			List<BroadcastReceiver> matched;
			lock (receivers)
				matched = receivers.Where (r => r.Filter.HasAction (intent.Action)).Select (r => r.Receiver).ToList ();
			foreach (var receiver in matched)
				AndroidHost.Current.Post (() => receiver.OnReceive (Application.Context, intent));
			return matched.Count > 0;
		}
	}
}
