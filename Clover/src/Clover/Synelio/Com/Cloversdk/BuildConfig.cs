/*
 * Exposes the Java BuildConfig class of the cloversdk package to managed code. Its build values
 * are copied in as C# constants, which callers compile straight into their own code, so using them
 * never calls into Java. A shared peer-members table lets a managed instance either be bound to an
 * existing Java instance of the class or create a new one. Only the constructor and the handle
 * properties reach the Java side.
 */
using System;
using Android.Runtime;
using Java.Interop;

namespace Clover.Synelio.Com.Cloversdk {
	// Metadata.xml XPath class reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='BuildConfig']"
	[Register ("clover/synelio/com/cloversdk/BuildConfig", DoNotGenerateAcw=true)]
	public sealed class BuildConfig : Java.Lang.Object
	{
		// Metadata.xml XPath field reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='BuildConfig']/field[@name='APPLICATION_ID']"
		[Register ("APPLICATION_ID")]
		public const string ApplicationId = (string)@"clover.synelio.com.cloversdk";
		// Metadata.xml XPath field reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='BuildConfig']/field[@name='BUILD_TYPE']"
		[Register ("BUILD_TYPE")]
		public const string BuildType = (string)@"release";
		// Metadata.xml XPath field reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='BuildConfig']/field[@name='DEBUG']"
		[Register ("DEBUG")]
		public const bool Debug = (bool)false;
		// Metadata.xml XPath field reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='BuildConfig']/field[@name='FLAVOR']"
		[Register ("FLAVOR")]
		public const string Flavor = (string)@"";
		// Metadata.xml XPath field reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='BuildConfig']/field[@name='VERSION_CODE']"
		[Register ("VERSION_CODE")]
		public const int VersionCode = (int)1;
		// Metadata.xml XPath field reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='BuildConfig']/field[@name='VERSION_NAME']"
		[Register ("VERSION_NAME")]
		public const string VersionName = (string)@"1.0";

		/// <summary>
		/// One table per class, keyed by the JNI class name. The handle properties and the
		/// constructor below resolve the Java class and its constructor through it, so the name
		/// must match the Java class exactly.
		/// </summary>
		internal static readonly JniPeerMembers _members = new XAPeerMembers ("clover/synelio/com/cloversdk/BuildConfig", typeof (BuildConfig));

		internal static IntPtr class_ref {
			get {
				return _members.JniPeerType.PeerReference.Handle;
			}
		}

		public override global::Java.Interop.JniPeerMembers JniPeerMembers {
			get { return _members; }
		}

		protected override IntPtr ThresholdClass {
			get { return _members.JniPeerType.PeerReference.Handle; }
		}

		protected override global::System.Type ThresholdType {
			get { return _members.ManagedPeerType; }
		}

		internal BuildConfig (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer)
		{
		}

		// Metadata.xml XPath constructor reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='BuildConfig']/constructor[@name='BuildConfig' and count(parameter)=0]"
		[Register (".ctor", "()V", "")]
		public unsafe BuildConfig () : base (IntPtr.Zero, JniHandleOwnership.DoNotTransfer)
		{
			// A non-zero handle means a Java peer is already attached to this instance, so the
			// body stops here and no second Java object is created.
			if (Handle != IntPtr.Zero)
				return;

			// GetType() is passed so that a managed subclass is created as its own Java type.
			// SetHandle takes over the returned local reference, and FinishCreateInstance then
			// completes the ()V constructor call with this peer attached.
			var __r = _members.InstanceMethods.StartCreateInstance ("()V", GetType (), null);
			SetHandle (__r.Handle, JniHandleOwnership.TransferLocalRef);
			_members.InstanceMethods.FinishCreateInstance ("()V", this, null);
		}

	}
}
