// Stand-in for Mono.Android's Android.Content.Context (the members the app calls), ContextWrapper and ComponentName:
// the app's package, assets, package manager and system services; activities and services are started through the
// device host (Android.App.AndroidHost).
using System;
using System.Reflection;
using Android.App;
using Android.Content.PM;
using Android.Content.Res;
using Android.Runtime;
using Jvm;

namespace Android.Content
{
	public abstract partial class Context
	{
		public const string AlarmService = "alarm";

		/// <summary>Android makes the Application, activities and services: one made here is its own Java object.</summary>
		protected Context (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer)
		{
			if (Handle == IntPtr.Zero)
				SetHandle (JavaVm.NewLocalRef (this), JniHandleOwnership.TransferLocalRef);
		}

		public virtual string PackageName => Manifest.Package;

		public virtual PackageManager PackageManager => PackageManager.Instance;

		public virtual AssetManager Assets => AssetManager.Instance;

		public virtual Context ApplicationContext => Application.Context;

		public virtual Java.Lang.Object GetSystemService (string name) => name == AlarmService ? AlarmManager.Instance : null;

		public virtual void StartActivity (Intent intent) => AndroidHost.Current.StartActivity (this, intent, -1);

		public void StartActivity (Type type) => StartActivity (new Intent (this, type));

		public virtual ComponentName StartService (Intent service) => AndroidHost.Current.StartService (this, service);
	}

	[Register ("android/content/ContextWrapper", DoNotGenerateAcw = true)]
	public class ContextWrapper : Context
	{
		public ContextWrapper ()
		{
		}

		protected ContextWrapper (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer)
		{
		}
	}

	/// <summary>An app component: ClassName is the [Activity] Name when given, else the type's full name.</summary>
	[Register ("android/content/ComponentName", DoNotGenerateAcw = true)]
	public sealed class ComponentName : Java.Lang.Object
	{
		public ComponentName (string pkg, string cls)
		{
			PackageName = pkg;
			ClassName = cls;
		}

		public ComponentName (Context pkg, Type cls) : this (pkg.PackageName, cls.GetCustomAttribute<ActivityAttribute> ()?.Name ?? cls.FullName)
		{
			Type = cls;
		}

		public string PackageName { get; }

		public string ClassName { get; }

		/// <summary>The managed type, when the component was named by one.</summary>
		public Type Type { get; }
	}
}
