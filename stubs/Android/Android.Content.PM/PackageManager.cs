// Stand-in for Mono.Android's Android.Content.PM.PackageManager: it answers for the app's own package, whose name
// and version it reads from the app's AndroidManifest.xml (beside the app's assemblies, as an APK carries it);
// another package is not installed. Which activity takes an intent is the device host's answer.
using System;
using System.IO;
using System.Xml.Linq;
using Android.App;
using Android.Runtime;
using Android.Util;

namespace Android.Content.PM
{
	[Register ("android/content/pm/PackageManager", DoNotGenerateAcw = true)]
	public sealed class PackageManager : Java.Lang.Object
	{
		internal static PackageManager Instance { get; } = new PackageManager ();

		PackageManager ()
		{
		}

		public PackageInfo GetPackageInfo (string packageName, PackageInfoFlags flags)
		{
			if (packageName != Manifest.Package)
				throw new NameNotFoundException (packageName);
			return new PackageInfo (Manifest.VersionName, Manifest.VersionCode);
		}

		/// <summary>The package's launcher activity, as the device host resolves it; null when there is none.</summary>
		public Intent GetLaunchIntentForPackage (string packageName)
		{
			var intent = new Intent (Intent.ActionMain).AddCategory (Intent.CategoryLauncher).SetPackage (packageName);
			intent.Component = ResolveActivity (intent);
			return intent.Component == null ? null : intent;
		}

		internal ComponentName ResolveActivity (Intent intent) => AndroidHost.Current.ResolveActivity (intent);

		[Register ("android/content/pm/PackageManager$NameNotFoundException", DoNotGenerateAcw = true)]
		public class NameNotFoundException : AndroidException
		{
			public NameNotFoundException (string name) : base (name)
			{
			}
		}
	}

	[Register ("android/content/pm/PackageInfo", DoNotGenerateAcw = true)]
	public sealed class PackageInfo : Java.Lang.Object
	{
		internal PackageInfo (string versionName, int versionCode)
		{
			VersionName = versionName;
			VersionCode = versionCode;
		}

		public string VersionName { get; }
		public int VersionCode { get; }
	}

	[Flags]
	public enum PackageInfoFlags
	{
		Activities = 1,
	}

	[Flags]
	public enum ConfigChanges
	{
		Orientation = 0x80,
		ScreenSize = 0x400,
	}

	/// <summary>The app's AndroidManifest.xml: &lt;manifest package android:versionName android:versionCode&gt;.</summary>
	static class Manifest
	{
		static readonly XNamespace android = "http://schemas.android.com/apk/res/android";
		static readonly Lazy<XElement> root = new Lazy<XElement> (() => XDocument.Load (Path.Combine (AppContext.BaseDirectory, "AndroidManifest.xml")).Root);

		public static string Package => (string) root.Value.Attribute ("package");
		public static string VersionName => (string) root.Value.Attribute (android + "versionName");
		public static int VersionCode => (int) root.Value.Attribute (android + "versionCode");
	}
}
