// Stand-in for Mono.Android's Android.Content.Intent (the members the app calls), ActivityFlags, IntentFilter and
// ActivityNotFoundException (what the device host throws when no activity takes an intent): an intent carries its
// action, component, categories, flags and extras (a Bundle).
using System;
using System.Collections.Generic;
using Android.Content.PM;
using Android.OS;
using Android.Runtime;

namespace Android.Content
{
	public partial class Intent
	{
		public const string ActionMain = "android.intent.action.MAIN";
		public const string CategoryLauncher = "android.intent.category.LAUNCHER";
		public const string CategoryDefault = "android.intent.category.DEFAULT";

		public Intent (string action)
		{
			Action = action;
		}

		public Intent (Context packageContext, Type type)
		{
			Component = new ComponentName (packageContext, type);
		}

		public string Action { get; set; }

		public ComponentName Component { get; set; }

		public string Package { get; private set; }

		public ICollection<string> Categories { get; private set; }

		public ActivityFlags Flags { get; private set; }

		/// <summary>The extras, null when none were put.</summary>
		public Bundle Extras { get; private set; }

		public Intent SetAction (string action)
		{
			Action = action;
			return this;
		}

		public Intent SetPackage (string packageName)
		{
			Package = packageName;
			return this;
		}

		public Intent AddCategory (string category)
		{
			(Categories ??= new List<string> ()).Add (category);
			return this;
		}

		public Intent AddFlags (ActivityFlags flags)
		{
			Flags |= flags;
			return this;
		}

		public Intent PutExtra (string name, string value) => Put (name, value);

		public Intent PutExtra (string name, bool value) => Put (name, value);

		public Intent PutExtra (string name, long value) => Put (name, value);

		Intent Put (string name, object value)
		{
			(Extras ??= new Bundle ()).Put (name, value);
			return this;
		}

		/// <summary>The extra when it is a string, else null.</summary>
		public string GetStringExtra (string name) => Extras?.Get (name) as string;

		public bool GetBooleanExtra (string name, bool defaultValue) => Extras?.Get (name) is bool value ? value : defaultValue;

		public long GetLongExtra (string name, long defaultValue) => Extras?.Get (name) is long value ? value : defaultValue;

		public ComponentName ResolveActivity (PackageManager pm) => pm.ResolveActivity (this);
	}

	/// <summary>
	/// Only these two of Android's activity flags exist in this stub, with Android's own values;
	/// Android defines many more, such as ClearTop and SingleTop.
	/// </summary>
	[Flags]
	public enum ActivityFlags
	{
		NewTask = 0x10000000,
		ExcludeFromRecents = 0x00800000,
	}

	[Register ("android/content/IntentFilter", DoNotGenerateAcw = true)]
	public class IntentFilter : Java.Lang.Object
	{
		readonly List<string> actions = new List<string> ();

		public IntentFilter (string action)
		{
			actions.Add (action);
		}

		public void AddAction (string action) => actions.Add (action);

		public bool HasAction (string action) => actions.Contains (action);
	}

	[Register ("android/content/ActivityNotFoundException", DoNotGenerateAcw = true)]
	public class ActivityNotFoundException : Java.Lang.RuntimeException
	{
		public ActivityNotFoundException (string message) : base (message)
		{
		}
	}
}
