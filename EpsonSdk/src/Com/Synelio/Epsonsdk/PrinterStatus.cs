/*
 * Wraps the Java class com/synelio/epsonsdk/PrinterStatus as a managed peer holding thirteen
 * integer printer status fields, each read and written through its Java getter and setter over
 * JNI. The public constructor builds a new Java instance from all thirteen values, while the
 * protected constructor wraps a Java object that already exists. Each property's getter and setter
 * look up and call the matching Java method by name and signature through the shared static
 * _members table. Each property also has a static n_ callback and a cached delegate so Java code
 * can call back into the managed property, which lets a managed override take effect. Every lookup
 * depends on _members, so the Java class name in it and the method signature strings must match
 * the Java class exactly.
 */
using System;
using Android.Runtime;

namespace Com.Synelio.Epsonsdk {
	/// <summary>
	/// Binds this type to the Java class path given here. With DoNotGenerateAcw set, no Java
	/// wrapper class is produced for this type itself, so the Java class must already exist in the
	/// app for any lookup to succeed.
	/// </summary>
	[global::Android.Runtime.Register ("com/synelio/epsonsdk/PrinterStatus", DoNotGenerateAcw=true)]
	public class PrinterStatus : global::Java.Lang.Object {

		/// <summary>
		/// Raw JNI class handle for the Java class, read from the peer type cached in _members.
		/// </summary>
		internal static IntPtr class_ref {
			get {
				return _members.JniPeerType.PeerReference.Handle;
			}
		}

		/// <summary>
		/// Hands the runtime the same member table that every getter, setter and constructor below
		/// uses, so they all resolve methods against one Java class.
		/// </summary>
		public override global::Java.Interop.JniPeerMembers JniPeerMembers {
			get { return _members; }
		}

		/// <summary>
		/// ThresholdClass and ThresholdType tell the runtime which Java class and managed type this
		/// binding stands for, so it can tell a direct instance apart from a managed subclass.
		/// </summary>
		protected override IntPtr ThresholdClass {
			get { return _members.JniPeerType.PeerReference.Handle; }
		}

		protected override global::System.Type ThresholdType {
			get { return _members.ManagedPeerType; }
		}

		/// <summary>
		/// Wraps an existing Java object without creating one. The transfer argument decides
		/// whether this peer takes over the given reference or leaves it to the caller.
		/// </summary>
		protected PrinterStatus (IntPtr javaReference, global::Android.Runtime.JniHandleOwnership transfer) : base (javaReference, transfer) {}

		/// <summary>
		/// The descriptor lists thirteen int parameters and a void return. Its order must match the
		/// __args slots below and the Java constructor, or values land in the wrong fields or the
		/// lookup fails.
		/// </summary>
		[global::Android.Runtime.RegisterAttribute (".ctor", "(IIIIIIIIIIIII)V", "")]
		public unsafe PrinterStatus (int connection, int online, int coverOpen, int paper, int paperFeed, int panelSwitch, int waitOnline, int drawer, int errorStatus, int autoRecoverError, int buzzer, int adapter, int batteryLevel)
			: base (IntPtr.Zero, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)
		{
			// The base call starts with no Java object. If a handle is already set at this point,
			// the Java side has already created and bound this instance, so building a second one
			// is skipped.
			if (Handle != IntPtr.Zero)
				return;

			try {
				// Stack space for exactly thirteen arguments, one per descriptor entry. It is
				// valid only until the constructor returns, which covers both create calls below.
				global::Java.Interop.JniArgumentValue* __args = stackalloc global::Java.Interop.JniArgumentValue [13];
				// Slot order follows the parameter list: connection is 0 and batteryLevel is 12.
				// Swapping two lines here would silently swap two status fields on the Java
				// object.
				__args [0] = new global::Java.Interop.JniArgumentValue (connection);
				__args [1] = new global::Java.Interop.JniArgumentValue (online);
				__args [2] = new global::Java.Interop.JniArgumentValue (coverOpen);
				__args [3] = new global::Java.Interop.JniArgumentValue (paper);
				__args [4] = new global::Java.Interop.JniArgumentValue (paperFeed);
				__args [5] = new global::Java.Interop.JniArgumentValue (panelSwitch);
				__args [6] = new global::Java.Interop.JniArgumentValue (waitOnline);
				__args [7] = new global::Java.Interop.JniArgumentValue (drawer);
				__args [8] = new global::Java.Interop.JniArgumentValue (errorStatus);
				__args [9] = new global::Java.Interop.JniArgumentValue (autoRecoverError);
				__args [10] = new global::Java.Interop.JniArgumentValue (buzzer);
				__args [11] = new global::Java.Interop.JniArgumentValue (adapter);
				__args [12] = new global::Java.Interop.JniArgumentValue (batteryLevel);
				// Allocates the Java object for GetType(), so a managed subclass gets its own Java
				// class, and returns a local reference to it.
				var __r = _members.InstanceMethods.StartCreateInstance ("(IIIIIIIIIIIII)V", GetType (), __args);
				// Takes ownership of the local reference. The handle must be set before
				// FinishCreateInstance so the Java constructor can find this managed peer if it
				// calls back into overridden members.
				SetHandle (__r.Handle, global::Android.Runtime.JniHandleOwnership.TransferLocalRef);
				// Runs the Java constructor with the same thirteen arguments, which fills in the
				// fields of the object allocated above.
				_members.InstanceMethods.FinishCreateInstance ("(IIIIIIIIIIIII)V", this, __args);
			} finally {
			}
		}

		/// <summary>
		/// Cache for the delegate that Java uses to reach the Adapter getter. It stays null until
		/// the handler is first requested, then is reused for every later request.
		/// </summary>
		static Delegate cb_getAdapter;
#pragma warning disable 0169
		/// <summary>
		/// Builds the native-callable delegate on first use and caches it, so later registrations
		/// reuse one instance.
		/// </summary>
		static Delegate GetGetAdapterHandler ()
		{
			if (cb_getAdapter == null)
				cb_getAdapter = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, int>) n_GetAdapter);
			return cb_getAdapter;
		}

		/// <summary>
		/// Entry point when Java calls getAdapter on an object backed by a managed subclass. It
		/// finds the managed peer for native__this and reads the virtual property, so any override
		/// runs.
		/// </summary>
		static int n_GetAdapter (IntPtr jnienv, IntPtr native__this)
		{
			// DoNotTransfer leaves the reference owned by the Java caller. The peer lookup only
			// borrows it for the length of this call.
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			return __this.Adapter;
		}
#pragma warning restore 0169

		static Delegate cb_setAdapter_I;
#pragma warning disable 0169
		static Delegate GetSetAdapter_IHandler ()
		{
			if (cb_setAdapter_I == null)
				cb_setAdapter_I = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, int>) n_SetAdapter_I);
			return cb_setAdapter_I;
		}

		/// <summary>
		/// Setter counterpart of n_GetAdapter. It passes the int from Java to the managed property,
		/// so an override of the setter sees the value.
		/// </summary>
		static void n_SetAdapter_I (IntPtr jnienv, IntPtr native__this, int adapter)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.Adapter = adapter;
		}
#pragma warning restore 0169

		/// <summary>
		/// Adapter is constructor argument 11. The value is not cached in managed code: each get or
		/// set makes a JNI call on the Java object, so two reads can differ if Java code changed
		/// the field in between.
		/// </summary>
		public virtual unsafe int Adapter {
			[Register ("getAdapter", "()I", "GetGetAdapterHandler")]
			get {
				try {
					// The key has the form "name.descriptor": "()I" means no arguments and an int
					// result. The method ID is resolved through _members and cached there.
					var __rm = _members.InstanceMethods.InvokeVirtualInt32Method ("getAdapter.()I", this, null);
					return __rm;
				} finally {
				}
			}

			[Register ("setAdapter", "(I)V", "GetSetAdapter_IHandler")]
			set {
				try {
					// One stack slot holds the new value. "(I)V" in the key below means one int
					// argument and no result.
					global::Java.Interop.JniArgumentValue* __args = stackalloc global::Java.Interop.JniArgumentValue [1];
					__args [0] = new global::Java.Interop.JniArgumentValue (value);
					_members.InstanceMethods.InvokeVirtualVoidMethod ("setAdapter.(I)V", this, __args);
				} finally {
				}
			}
		}

		/// <summary>
		/// Cached delegate for the AutoRecoverError getter callback. It is built lazily the same
		/// way as the Adapter one.
		/// </summary>
		static Delegate cb_getAutoRecoverError;
#pragma warning disable 0169
		static Delegate GetGetAutoRecoverErrorHandler ()
		{
			if (cb_getAutoRecoverError == null)
				cb_getAutoRecoverError = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, int>) n_GetAutoRecoverError);
			return cb_getAutoRecoverError;
		}

		/// <summary>
		/// Routes a Java call to getAutoRecoverError into the managed property for the peer of
		/// native__this.
		/// </summary>
		static int n_GetAutoRecoverError (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			return __this.AutoRecoverError;
		}
#pragma warning restore 0169

		static Delegate cb_setAutoRecoverError_I;
#pragma warning disable 0169
		static Delegate GetSetAutoRecoverError_IHandler ()
		{
			if (cb_setAutoRecoverError_I == null)
				cb_setAutoRecoverError_I = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, int>) n_SetAutoRecoverError_I);
			return cb_setAutoRecoverError_I;
		}

		/// <summary>
		/// Passes a Java-side setAutoRecoverError value to the managed property, including any
		/// override in a subclass.
		/// </summary>
		static void n_SetAutoRecoverError_I (IntPtr jnienv, IntPtr native__this, int autoRecoverError)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.AutoRecoverError = autoRecoverError;
		}
#pragma warning restore 0169

		/// <summary>
		/// AutoRecoverError is constructor argument 9. Reads and writes go straight to the Java
		/// getter and setter.
		/// </summary>
		public virtual unsafe int AutoRecoverError {
			[Register ("getAutoRecoverError", "()I", "GetGetAutoRecoverErrorHandler")]
			get {
				try {
					var __rm = _members.InstanceMethods.InvokeVirtualInt32Method ("getAutoRecoverError.()I", this, null);
					return __rm;
				} finally {
				}
			}

			[Register ("setAutoRecoverError", "(I)V", "GetSetAutoRecoverError_IHandler")]
			set {
				try {
					global::Java.Interop.JniArgumentValue* __args = stackalloc global::Java.Interop.JniArgumentValue [1];
					__args [0] = new global::Java.Interop.JniArgumentValue (value);
					_members.InstanceMethods.InvokeVirtualVoidMethod ("setAutoRecoverError.(I)V", this, __args);
				} finally {
				}
			}
		}

		/// <summary>
		/// Cached delegate for the BatteryLevel getter callback.
		/// </summary>
		static Delegate cb_getBatteryLevel;
#pragma warning disable 0169
		static Delegate GetGetBatteryLevelHandler ()
		{
			if (cb_getBatteryLevel == null)
				cb_getBatteryLevel = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, int>) n_GetBatteryLevel);
			return cb_getBatteryLevel;
		}

		/// <summary>
		/// Resolves the managed peer and returns its BatteryLevel, so a managed override decides
		/// what Java receives.
		/// </summary>
		static int n_GetBatteryLevel (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			return __this.BatteryLevel;
		}
#pragma warning restore 0169

		static Delegate cb_setBatteryLevel_I;
#pragma warning disable 0169
		static Delegate GetSetBatteryLevel_IHandler ()
		{
			if (cb_setBatteryLevel_I == null)
				cb_setBatteryLevel_I = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, int>) n_SetBatteryLevel_I);
			return cb_setBatteryLevel_I;
		}

		/// <summary>
		/// Forwards a Java setBatteryLevel call into the managed setter.
		/// </summary>
		static void n_SetBatteryLevel_I (IntPtr jnienv, IntPtr native__this, int batteryLevel)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.BatteryLevel = batteryLevel;
		}
#pragma warning restore 0169

		/// <summary>
		/// BatteryLevel is constructor argument 12, the last slot. No range check is made in
		/// managed code: any int is passed through unchanged in either direction.
		/// </summary>
		public virtual unsafe int BatteryLevel {
			[Register ("getBatteryLevel", "()I", "GetGetBatteryLevelHandler")]
			get {
				try {
					var __rm = _members.InstanceMethods.InvokeVirtualInt32Method ("getBatteryLevel.()I", this, null);
					return __rm;
				} finally {
				}
			}

			[Register ("setBatteryLevel", "(I)V", "GetSetBatteryLevel_IHandler")]
			set {
				try {
					global::Java.Interop.JniArgumentValue* __args = stackalloc global::Java.Interop.JniArgumentValue [1];
					__args [0] = new global::Java.Interop.JniArgumentValue (value);
					_members.InstanceMethods.InvokeVirtualVoidMethod ("setBatteryLevel.(I)V", this, __args);
				} finally {
				}
			}
		}

		/// <summary>
		/// Cached delegate for the Buzzer getter callback.
		/// </summary>
		static Delegate cb_getBuzzer;
#pragma warning disable 0169
		static Delegate GetGetBuzzerHandler ()
		{
			if (cb_getBuzzer == null)
				cb_getBuzzer = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, int>) n_GetBuzzer);
			return cb_getBuzzer;
		}

		/// <summary>
		/// Java-to-managed bridge for getBuzzer. Without a managed override, the property simply
		/// calls the Java getter again.
		/// </summary>
		static int n_GetBuzzer (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			return __this.Buzzer;
		}
#pragma warning restore 0169

		static Delegate cb_setBuzzer_I;
#pragma warning disable 0169
		static Delegate GetSetBuzzer_IHandler ()
		{
			if (cb_setBuzzer_I == null)
				cb_setBuzzer_I = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, int>) n_SetBuzzer_I);
			return cb_setBuzzer_I;
		}

		/// <summary>
		/// Java-to-managed bridge for setBuzzer, borrowing the Java reference without taking
		/// ownership.
		/// </summary>
		static void n_SetBuzzer_I (IntPtr jnienv, IntPtr native__this, int buzzer)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.Buzzer = buzzer;
		}
#pragma warning restore 0169

		/// <summary>
		/// Buzzer is constructor argument 10.
		/// </summary>
		public virtual unsafe int Buzzer {
			[Register ("getBuzzer", "()I", "GetGetBuzzerHandler")]
			get {
				try {
					var __rm = _members.InstanceMethods.InvokeVirtualInt32Method ("getBuzzer.()I", this, null);
					return __rm;
				} finally {
				}
			}

			[Register ("setBuzzer", "(I)V", "GetSetBuzzer_IHandler")]
			set {
				try {
					global::Java.Interop.JniArgumentValue* __args = stackalloc global::Java.Interop.JniArgumentValue [1];
					__args [0] = new global::Java.Interop.JniArgumentValue (value);
					_members.InstanceMethods.InvokeVirtualVoidMethod ("setBuzzer.(I)V", this, __args);
				} finally {
				}
			}
		}

		/// <summary>
		/// Cached delegate for the Connection getter callback.
		/// </summary>
		static Delegate cb_getConnection;
#pragma warning disable 0169
		static Delegate GetGetConnectionHandler ()
		{
			if (cb_getConnection == null)
				cb_getConnection = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, int>) n_GetConnection);
			return cb_getConnection;
		}

		/// <summary>
		/// Resolves the peer and reads Connection through the virtual property.
		/// </summary>
		static int n_GetConnection (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			return __this.Connection;
		}
#pragma warning restore 0169

		static Delegate cb_setConnection_I;
#pragma warning disable 0169
		static Delegate GetSetConnection_IHandler ()
		{
			if (cb_setConnection_I == null)
				cb_setConnection_I = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, int>) n_SetConnection_I);
			return cb_setConnection_I;
		}

		/// <summary>
		/// Writes a value from Java into the managed Connection property.
		/// </summary>
		static void n_SetConnection_I (IntPtr jnienv, IntPtr native__this, int connection)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.Connection = connection;
		}
#pragma warning restore 0169

		/// <summary>
		/// Connection is constructor argument 0, the first int in the constructor descriptor.
		/// </summary>
		public virtual unsafe int Connection {
			[Register ("getConnection", "()I", "GetGetConnectionHandler")]
			get {
				try {
					var __rm = _members.InstanceMethods.InvokeVirtualInt32Method ("getConnection.()I", this, null);
					return __rm;
				} finally {
				}
			}

			[Register ("setConnection", "(I)V", "GetSetConnection_IHandler")]
			set {
				try {
					global::Java.Interop.JniArgumentValue* __args = stackalloc global::Java.Interop.JniArgumentValue [1];
					__args [0] = new global::Java.Interop.JniArgumentValue (value);
					_members.InstanceMethods.InvokeVirtualVoidMethod ("setConnection.(I)V", this, __args);
				} finally {
				}
			}
		}

		/// <summary>
		/// Cached delegate for the CoverOpen getter callback.
		/// </summary>
		static Delegate cb_getCoverOpen;
#pragma warning disable 0169
		static Delegate GetGetCoverOpenHandler ()
		{
			if (cb_getCoverOpen == null)
				cb_getCoverOpen = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, int>) n_GetCoverOpen);
			return cb_getCoverOpen;
		}

		/// <summary>
		/// Bridges getCoverOpen from Java to the managed property.
		/// </summary>
		static int n_GetCoverOpen (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			return __this.CoverOpen;
		}
#pragma warning restore 0169

		static Delegate cb_setCoverOpen_I;
#pragma warning disable 0169
		static Delegate GetSetCoverOpen_IHandler ()
		{
			if (cb_setCoverOpen_I == null)
				cb_setCoverOpen_I = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, int>) n_SetCoverOpen_I);
			return cb_setCoverOpen_I;
		}

		/// <summary>
		/// Bridges setCoverOpen from Java to the managed property.
		/// </summary>
		static void n_SetCoverOpen_I (IntPtr jnienv, IntPtr native__this, int coverOpen)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.CoverOpen = coverOpen;
		}
#pragma warning restore 0169

		/// <summary>
		/// CoverOpen is constructor argument 2. Although the name reads like a flag, it is exposed
		/// as a plain int and no conversion is done here.
		/// </summary>
		public virtual unsafe int CoverOpen {
			[Register ("getCoverOpen", "()I", "GetGetCoverOpenHandler")]
			get {
				try {
					var __rm = _members.InstanceMethods.InvokeVirtualInt32Method ("getCoverOpen.()I", this, null);
					return __rm;
				} finally {
				}
			}

			[Register ("setCoverOpen", "(I)V", "GetSetCoverOpen_IHandler")]
			set {
				try {
					global::Java.Interop.JniArgumentValue* __args = stackalloc global::Java.Interop.JniArgumentValue [1];
					__args [0] = new global::Java.Interop.JniArgumentValue (value);
					_members.InstanceMethods.InvokeVirtualVoidMethod ("setCoverOpen.(I)V", this, __args);
				} finally {
				}
			}
		}

		/// <summary>
		/// Cached delegate for the Drawer getter callback.
		/// </summary>
		static Delegate cb_getDrawer;
#pragma warning disable 0169
		static Delegate GetGetDrawerHandler ()
		{
			if (cb_getDrawer == null)
				cb_getDrawer = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, int>) n_GetDrawer);
			return cb_getDrawer;
		}

		/// <summary>
		/// Bridges getDrawer from Java to the managed property.
		/// </summary>
		static int n_GetDrawer (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			return __this.Drawer;
		}
#pragma warning restore 0169

		static Delegate cb_setDrawer_I;
#pragma warning disable 0169
		static Delegate GetSetDrawer_IHandler ()
		{
			if (cb_setDrawer_I == null)
				cb_setDrawer_I = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, int>) n_SetDrawer_I);
			return cb_setDrawer_I;
		}

		/// <summary>
		/// Bridges setDrawer from Java to the managed property.
		/// </summary>
		static void n_SetDrawer_I (IntPtr jnienv, IntPtr native__this, int drawer)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.Drawer = drawer;
		}
#pragma warning restore 0169

		/// <summary>
		/// Drawer is constructor argument 7.
		/// </summary>
		public virtual unsafe int Drawer {
			[Register ("getDrawer", "()I", "GetGetDrawerHandler")]
			get {
				try {
					var __rm = _members.InstanceMethods.InvokeVirtualInt32Method ("getDrawer.()I", this, null);
					return __rm;
				} finally {
				}
			}

			[Register ("setDrawer", "(I)V", "GetSetDrawer_IHandler")]
			set {
				try {
					global::Java.Interop.JniArgumentValue* __args = stackalloc global::Java.Interop.JniArgumentValue [1];
					__args [0] = new global::Java.Interop.JniArgumentValue (value);
					_members.InstanceMethods.InvokeVirtualVoidMethod ("setDrawer.(I)V", this, __args);
				} finally {
				}
			}
		}

		/// <summary>
		/// Cached delegate for the ErrorStatus getter callback.
		/// </summary>
		static Delegate cb_getErrorStatus;
#pragma warning disable 0169
		static Delegate GetGetErrorStatusHandler ()
		{
			if (cb_getErrorStatus == null)
				cb_getErrorStatus = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, int>) n_GetErrorStatus);
			return cb_getErrorStatus;
		}

		/// <summary>
		/// Bridges getErrorStatus from Java to the managed property.
		/// </summary>
		static int n_GetErrorStatus (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			return __this.ErrorStatus;
		}
#pragma warning restore 0169

		static Delegate cb_setErrorStatus_I;
#pragma warning disable 0169
		static Delegate GetSetErrorStatus_IHandler ()
		{
			if (cb_setErrorStatus_I == null)
				cb_setErrorStatus_I = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, int>) n_SetErrorStatus_I);
			return cb_setErrorStatus_I;
		}

		/// <summary>
		/// Bridges setErrorStatus from Java to the managed property.
		/// </summary>
		static void n_SetErrorStatus_I (IntPtr jnienv, IntPtr native__this, int errorStatus)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.ErrorStatus = errorStatus;
		}
#pragma warning restore 0169

		/// <summary>
		/// ErrorStatus is constructor argument 8. Whatever int the Java getter returns is returned
		/// as is, with no interpretation in managed code.
		/// </summary>
		public virtual unsafe int ErrorStatus {
			[Register ("getErrorStatus", "()I", "GetGetErrorStatusHandler")]
			get {
				try {
					var __rm = _members.InstanceMethods.InvokeVirtualInt32Method ("getErrorStatus.()I", this, null);
					return __rm;
				} finally {
				}
			}

			[Register ("setErrorStatus", "(I)V", "GetSetErrorStatus_IHandler")]
			set {
				try {
					global::Java.Interop.JniArgumentValue* __args = stackalloc global::Java.Interop.JniArgumentValue [1];
					__args [0] = new global::Java.Interop.JniArgumentValue (value);
					_members.InstanceMethods.InvokeVirtualVoidMethod ("setErrorStatus.(I)V", this, __args);
				} finally {
				}
			}
		}

		/// <summary>
		/// Cached delegate for the Online getter callback.
		/// </summary>
		static Delegate cb_getOnline;
#pragma warning disable 0169
		static Delegate GetGetOnlineHandler ()
		{
			if (cb_getOnline == null)
				cb_getOnline = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, int>) n_GetOnline);
			return cb_getOnline;
		}

		/// <summary>
		/// Bridges getOnline from Java to the managed property.
		/// </summary>
		static int n_GetOnline (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			return __this.Online;
		}
#pragma warning restore 0169

		static Delegate cb_setOnline_I;
#pragma warning disable 0169
		static Delegate GetSetOnline_IHandler ()
		{
			if (cb_setOnline_I == null)
				cb_setOnline_I = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, int>) n_SetOnline_I);
			return cb_setOnline_I;
		}

		/// <summary>
		/// Bridges setOnline from Java to the managed property.
		/// </summary>
		static void n_SetOnline_I (IntPtr jnienv, IntPtr native__this, int online)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.Online = online;
		}
#pragma warning restore 0169

		/// <summary>
		/// Online is constructor argument 1.
		/// </summary>
		public virtual unsafe int Online {
			[Register ("getOnline", "()I", "GetGetOnlineHandler")]
			get {
				try {
					var __rm = _members.InstanceMethods.InvokeVirtualInt32Method ("getOnline.()I", this, null);
					return __rm;
				} finally {
				}
			}

			[Register ("setOnline", "(I)V", "GetSetOnline_IHandler")]
			set {
				try {
					global::Java.Interop.JniArgumentValue* __args = stackalloc global::Java.Interop.JniArgumentValue [1];
					__args [0] = new global::Java.Interop.JniArgumentValue (value);
					_members.InstanceMethods.InvokeVirtualVoidMethod ("setOnline.(I)V", this, __args);
				} finally {
				}
			}
		}

		/// <summary>
		/// Cached delegate for the PanelSwitch getter callback.
		/// </summary>
		static Delegate cb_getPanelSwitch;
#pragma warning disable 0169
		static Delegate GetGetPanelSwitchHandler ()
		{
			if (cb_getPanelSwitch == null)
				cb_getPanelSwitch = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, int>) n_GetPanelSwitch);
			return cb_getPanelSwitch;
		}

		/// <summary>
		/// Bridges getPanelSwitch from Java to the managed property.
		/// </summary>
		static int n_GetPanelSwitch (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			return __this.PanelSwitch;
		}
#pragma warning restore 0169

		static Delegate cb_setPanelSwitch_I;
#pragma warning disable 0169
		static Delegate GetSetPanelSwitch_IHandler ()
		{
			if (cb_setPanelSwitch_I == null)
				cb_setPanelSwitch_I = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, int>) n_SetPanelSwitch_I);
			return cb_setPanelSwitch_I;
		}

		/// <summary>
		/// Bridges setPanelSwitch from Java to the managed property.
		/// </summary>
		static void n_SetPanelSwitch_I (IntPtr jnienv, IntPtr native__this, int panelSwitch)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.PanelSwitch = panelSwitch;
		}
#pragma warning restore 0169

		/// <summary>
		/// PanelSwitch is constructor argument 5.
		/// </summary>
		public virtual unsafe int PanelSwitch {
			[Register ("getPanelSwitch", "()I", "GetGetPanelSwitchHandler")]
			get {
				try {
					var __rm = _members.InstanceMethods.InvokeVirtualInt32Method ("getPanelSwitch.()I", this, null);
					return __rm;
				} finally {
				}
			}

			[Register ("setPanelSwitch", "(I)V", "GetSetPanelSwitch_IHandler")]
			set {
				try {
					global::Java.Interop.JniArgumentValue* __args = stackalloc global::Java.Interop.JniArgumentValue [1];
					__args [0] = new global::Java.Interop.JniArgumentValue (value);
					_members.InstanceMethods.InvokeVirtualVoidMethod ("setPanelSwitch.(I)V", this, __args);
				} finally {
				}
			}
		}

		/// <summary>
		/// Cached delegate for the Paper getter callback.
		/// </summary>
		static Delegate cb_getPaper;
#pragma warning disable 0169
		static Delegate GetGetPaperHandler ()
		{
			if (cb_getPaper == null)
				cb_getPaper = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, int>) n_GetPaper);
			return cb_getPaper;
		}

		/// <summary>
		/// Bridges getPaper from Java to the managed property.
		/// </summary>
		static int n_GetPaper (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			return __this.Paper;
		}
#pragma warning restore 0169

		static Delegate cb_setPaper_I;
#pragma warning disable 0169
		static Delegate GetSetPaper_IHandler ()
		{
			if (cb_setPaper_I == null)
				cb_setPaper_I = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, int>) n_SetPaper_I);
			return cb_setPaper_I;
		}

		/// <summary>
		/// Bridges setPaper from Java to the managed property.
		/// </summary>
		static void n_SetPaper_I (IntPtr jnienv, IntPtr native__this, int paper)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.Paper = paper;
		}
#pragma warning restore 0169

		/// <summary>
		/// Paper is constructor argument 3. It is a separate Java field from PaperFeed, which is
		/// argument 4.
		/// </summary>
		public virtual unsafe int Paper {
			[Register ("getPaper", "()I", "GetGetPaperHandler")]
			get {
				try {
					var __rm = _members.InstanceMethods.InvokeVirtualInt32Method ("getPaper.()I", this, null);
					return __rm;
				} finally {
				}
			}

			[Register ("setPaper", "(I)V", "GetSetPaper_IHandler")]
			set {
				try {
					global::Java.Interop.JniArgumentValue* __args = stackalloc global::Java.Interop.JniArgumentValue [1];
					__args [0] = new global::Java.Interop.JniArgumentValue (value);
					_members.InstanceMethods.InvokeVirtualVoidMethod ("setPaper.(I)V", this, __args);
				} finally {
				}
			}
		}

		/// <summary>
		/// Cached delegate for the PaperFeed getter callback.
		/// </summary>
		static Delegate cb_getPaperFeed;
#pragma warning disable 0169
		static Delegate GetGetPaperFeedHandler ()
		{
			if (cb_getPaperFeed == null)
				cb_getPaperFeed = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, int>) n_GetPaperFeed);
			return cb_getPaperFeed;
		}

		/// <summary>
		/// Bridges getPaperFeed from Java to the managed property.
		/// </summary>
		static int n_GetPaperFeed (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			return __this.PaperFeed;
		}
#pragma warning restore 0169

		static Delegate cb_setPaperFeed_I;
#pragma warning disable 0169
		static Delegate GetSetPaperFeed_IHandler ()
		{
			if (cb_setPaperFeed_I == null)
				cb_setPaperFeed_I = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, int>) n_SetPaperFeed_I);
			return cb_setPaperFeed_I;
		}

		/// <summary>
		/// Bridges setPaperFeed from Java to the managed property.
		/// </summary>
		static void n_SetPaperFeed_I (IntPtr jnienv, IntPtr native__this, int paperFeed)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.PaperFeed = paperFeed;
		}
#pragma warning restore 0169

		/// <summary>
		/// PaperFeed is constructor argument 4.
		/// </summary>
		public virtual unsafe int PaperFeed {
			[Register ("getPaperFeed", "()I", "GetGetPaperFeedHandler")]
			get {
				try {
					var __rm = _members.InstanceMethods.InvokeVirtualInt32Method ("getPaperFeed.()I", this, null);
					return __rm;
				} finally {
				}
			}

			[Register ("setPaperFeed", "(I)V", "GetSetPaperFeed_IHandler")]
			set {
				try {
					global::Java.Interop.JniArgumentValue* __args = stackalloc global::Java.Interop.JniArgumentValue [1];
					__args [0] = new global::Java.Interop.JniArgumentValue (value);
					_members.InstanceMethods.InvokeVirtualVoidMethod ("setPaperFeed.(I)V", this, __args);
				} finally {
				}
			}
		}

		/// <summary>
		/// Cached delegate for the WaitOnline getter callback.
		/// </summary>
		static Delegate cb_getWaitOnline;
#pragma warning disable 0169
		static Delegate GetGetWaitOnlineHandler ()
		{
			if (cb_getWaitOnline == null)
				cb_getWaitOnline = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, int>) n_GetWaitOnline);
			return cb_getWaitOnline;
		}

		/// <summary>
		/// Bridges getWaitOnline from Java to the managed property.
		/// </summary>
		static int n_GetWaitOnline (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			return __this.WaitOnline;
		}
#pragma warning restore 0169

		static Delegate cb_setWaitOnline_I;
#pragma warning disable 0169
		static Delegate GetSetWaitOnline_IHandler ()
		{
			if (cb_setWaitOnline_I == null)
				cb_setWaitOnline_I = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, int>) n_SetWaitOnline_I);
			return cb_setWaitOnline_I;
		}

		/// <summary>
		/// Bridges setWaitOnline from Java to the managed property.
		/// </summary>
		static void n_SetWaitOnline_I (IntPtr jnienv, IntPtr native__this, int waitOnline)
		{
			global::Com.Synelio.Epsonsdk.PrinterStatus __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.WaitOnline = waitOnline;
		}
#pragma warning restore 0169

		/// <summary>
		/// WaitOnline is constructor argument 6. Like Online, it goes through its own Java getter
		/// and setter, and neither field is derived from the other in managed code.
		/// </summary>
		public virtual unsafe int WaitOnline {
			[Register ("getWaitOnline", "()I", "GetGetWaitOnlineHandler")]
			get {
				try {
					var __rm = _members.InstanceMethods.InvokeVirtualInt32Method ("getWaitOnline.()I", this, null);
					return __rm;
				} finally {
				}
			}

			[Register ("setWaitOnline", "(I)V", "GetSetWaitOnline_IHandler")]
			set {
				try {
					global::Java.Interop.JniArgumentValue* __args = stackalloc global::Java.Interop.JniArgumentValue [1];
					__args [0] = new global::Java.Interop.JniArgumentValue (value);
					_members.InstanceMethods.InvokeVirtualVoidMethod ("setWaitOnline.(I)V", this, __args);
				} finally {
				}
			}
		}

		/// <summary>
		/// Shared member table for the whole class, tying the Java class path to this managed type.
		/// Every property, the constructor and the threshold overrides resolve through it, and it
		/// caches the looked-up method IDs. The static initializer runs before any member that
		/// reads it, so its position at the end of the class does not matter.
		/// </summary>
		internal static readonly global::Java.Interop.JniPeerMembers _members = new global::Android.Runtime.XAPeerMembers ("com/synelio/epsonsdk/PrinterStatus", typeof (PrinterStatus));
	}
}
