/*
 * Lets C# start, restart and stop a Java discovery object and read its printer list, in which each
 * entry is a string-to-string dictionary. Every public member forwards through the shared _members
 * table to the Java method of the same name. The class is not sealed and its members are virtual,
 * so each member also has a static n_ entry point and a lazily cached delegate. Java uses these to
 * call back into a managed subclass that overrides the member. Each callback recovers the managed
 * peer from the JNI pointer and calls the C# member.
 */
using System;
using System.Collections.Generic;

using Android.Runtime;
using Java.Interop;

namespace Com.Synelio.Epsonsdk {
	[global::Android.Runtime.Register ("com/synelio/epsonsdk/EpsonDiscovery", DoNotGenerateAcw=true)]
	public class EpsonDiscovery : global::Java.Lang.Object {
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

		/// <summary>
		/// Used to wrap an existing Java instance. It is protected, so subclasses can pass the
		/// handle and ownership on to the base.
		/// </summary>
		protected EpsonDiscovery (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer) {}

		internal static readonly JniPeerMembers _members = new XAPeerMembers ("com/synelio/epsonsdk/EpsonDiscovery", typeof (EpsonDiscovery));

		// Metadata.xml XPath constructor reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonDiscovery']/constructor[@name='EpsonDiscovery' and count(parameter)=1 and parameter[1][@type='android.content.Context']]"
		[Register (".ctor", "(Landroid/content/Context;)V", "")]
		public unsafe EpsonDiscovery (global::Android.Content.Context context) : base (IntPtr.Zero, JniHandleOwnership.DoNotTransfer)
		{
			// Skips creation when a Java object is already attached to this peer.
			if (Handle != IntPtr.Zero)
				return;

			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				// A null context reaches Java as a null reference (IntPtr.Zero); otherwise the
				// Context's JNI handle is passed.
				__args [0] = new JniArgumentValue ((context == null) ? IntPtr.Zero : ((global::Java.Lang.Object) context).Handle);
				// The handle is attached before FinishCreateInstance runs the Java (Context)
				// constructor, so the new Java object already maps to this peer during
				// construction.
				JniObjectReference o = _members.InstanceMethods.StartCreateInstance ("(Landroid/content/Context;)V", GetType (), __args);
				SetHandle (o.Handle,  JniHandleOwnership.TransferLocalRef);
				_members.InstanceMethods.FinishCreateInstance ("(Landroid/content/Context;)V", this, __args);
			} finally {
			}
		}

		/// <summary>
		/// Holds the delegate for n_GetPrinterList; it stays null until the first request and is
		/// then reused.
		/// </summary>
		static Delegate cb_getPrinterList;
#pragma warning disable 0169
		/// <summary>
		/// Named in the Register attribute on PrinterList; the runtime asks it for the native
		/// callback when a managed subclass overrides the getter.
		/// </summary>
		static Delegate GetGetPrinterListHandler ()
		{
			if (cb_getPrinterList == null)
				cb_getPrinterList = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr>) n_GetPrinterList);
			return cb_getPrinterList;
		}

		/// <summary>
		/// Runs when Java calls getPrinterList on an object whose managed type overrides
		/// PrinterList. DoNotTransfer leaves the incoming reference owned by Java, and the C# list
		/// is converted into a new local JNI handle for Java to receive.
		/// </summary>
		static IntPtr n_GetPrinterList (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Epsonsdk.EpsonDiscovery __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.EpsonDiscovery> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			return global::Android.Runtime.JavaList<global::System.Collections.Generic.IDictionary<string, string>>.ToLocalJniHandle (__this.PrinterList);
		}
#pragma warning restore 0169

		/// <summary>
		/// Calls Java getPrinterList and wraps the returned ArrayList as a JavaList whose elements
		/// are string dictionaries.
		/// </summary>
		public unsafe virtual global::System.Collections.Generic.IList<global::System.Collections.Generic.IDictionary<string, string>> PrinterList {
			// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonDiscovery']/method[@name='getPrinterList' and count(parameter)=0]"
			[Register ("getPrinterList", "()Ljava/util/ArrayList;", "GetGetPrinterListHandler")]
			get {
				try {
					// InvokeVirtualObjectMethod compares this instance's type with ThresholdType.
					// For a managed subclass, it calls the Java method non-virtually on
					// ThresholdClass, so base.PrinterList inside an override reaches the Java code
					// instead of looping back into the override.
					JniObjectReference o = _members.InstanceMethods.InvokeVirtualObjectMethod ("getPrinterList.()Ljava/util/ArrayList;", this, null);
					// TransferLocalRef hands the local reference to the wrapper, so this getter
					// must not release it.
					return global::Android.Runtime.JavaList<global::System.Collections.Generic.IDictionary<string, string>>.FromJniHandle (o.Handle,  JniHandleOwnership.TransferLocalRef);
				} finally {
				}
			}
		}

		/// <summary>
		/// Cached delegate for n_RestartDiscovery, created on first request and reused afterwards.
		/// </summary>
		static Delegate cb_restartDiscovery;
#pragma warning disable 0169
		static Delegate GetRestartDiscoveryHandler ()
		{
			if (cb_restartDiscovery == null)
				cb_restartDiscovery = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr>) n_RestartDiscovery);
			return cb_restartDiscovery;
		}

		/// <summary>
		/// Java-to-managed entry for restartDiscovery; calling through the virtual C# method means
		/// a subclass override runs.
		/// </summary>
		static void n_RestartDiscovery (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Epsonsdk.EpsonDiscovery __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.EpsonDiscovery> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			__this.RestartDiscovery ();
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonDiscovery']/method[@name='restartDiscovery' and count(parameter)=0]"
		[Register ("restartDiscovery", "()V", "GetRestartDiscoveryHandler")]
		public virtual unsafe void RestartDiscovery ()
		{
			try {
				// Forwards to Java restartDiscovery with no arguments. The same threshold check as
				// PrinterList keeps an override's base call from re-entering itself.
				_members.InstanceMethods.InvokeVirtualVoidMethod ("restartDiscovery.()V", this, null);
			} finally {
			}
		}

		/// <summary>
		/// Cached delegate for n_StartDiscovery, created lazily like the others.
		/// </summary>
		static Delegate cb_startDiscovery;
#pragma warning disable 0169
		static Delegate GetStartDiscoveryHandler ()
		{
			if (cb_startDiscovery == null)
				cb_startDiscovery = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr>) n_StartDiscovery);
			return cb_startDiscovery;
		}

		static void n_StartDiscovery (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Epsonsdk.EpsonDiscovery __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.EpsonDiscovery> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			// The peer is fetched with DoNotTransfer, so the JNI reference Java passed in stays
			// owned by Java.
			__this.StartDiscovery ();
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonDiscovery']/method[@name='startDiscovery' and count(parameter)=0]"
		[Register ("startDiscovery", "()V", "GetStartDiscoveryHandler")]
		public virtual unsafe void StartDiscovery ()
		{
			try {
				// Forwards to Java startDiscovery with no arguments.
				_members.InstanceMethods.InvokeVirtualVoidMethod ("startDiscovery.()V", this, null);
			} finally {
			}
		}

		/// <summary>
		/// Cached delegate for n_StopDiscovery, created on first request.
		/// </summary>
		static Delegate cb_stopDiscovery;
#pragma warning disable 0169
		static Delegate GetStopDiscoveryHandler ()
		{
			if (cb_stopDiscovery == null)
				cb_stopDiscovery = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr>) n_StopDiscovery);
			return cb_stopDiscovery;
		}

		static void n_StopDiscovery (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Epsonsdk.EpsonDiscovery __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.EpsonDiscovery> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			// Dispatches through the virtual StopDiscovery, so a managed override runs instead of
			// the Java method.
			__this.StopDiscovery ();
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonDiscovery']/method[@name='stopDiscovery' and count(parameter)=0]"
		[Register ("stopDiscovery", "()V", "GetStopDiscoveryHandler")]
		public virtual unsafe void StopDiscovery ()
		{
			try {
				// Forwards to Java stopDiscovery with no arguments.
				_members.InstanceMethods.InvokeVirtualVoidMethod ("stopDiscovery.()V", this, null);
			} finally {
			}
		}

	}
}
