/*
 * Wraps a Java class from the cloversdk package so that managed code can call its methods and
 * managed subclasses can override them. Each Java method gets two paths. The public virtual member
 * converts managed arguments to JNI values and invokes the Java method through the shared _members
 * table. A static n_ callback does the reverse: it converts JNI arguments back and calls the
 * managed member when Java invokes the method on a managed subclass. A cb_ field caches the lazily
 * built delegate for each callback, and the third Register argument names the getter that hands it
 * out. String arguments become temporary local references that are deleted in finally blocks, and
 * object or string results are taken over with TransferLocalRef.
 */
using System;
using System.Collections.Generic;
using Android.Runtime;
using Java.Interop;

namespace Clover.Synelio.Com.Cloversdk {
	/// <summary>
	/// DoNotGenerateAcw=true marks the Java class as already present in the library, so no Java
	/// wrapper class is produced for this type itself. The Register name ties this C# type to that
	/// JNI class.
	/// </summary>
	[global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute ("Microsoft.Design", "CA1703", Justification = "Unfortunate Java API naming")]
	[Register ("clover/synelio/com/cloversdk/Clover", DoNotGenerateAcw=true)]
	public class Clover : global::Java.Lang.Object {

		/// <summary>
		/// Shared by every instance and every bound member below. Each Invoke call passes a
		/// "name.(signature)" string that this table resolves against the Java class.
		/// </summary>
		internal static readonly JniPeerMembers _members = new XAPeerMembers ("clover/synelio/com/cloversdk/Clover", typeof (Clover));

		internal static IntPtr class_ref {
			get {
				return _members.JniPeerType.PeerReference.Handle;
			}
		}

		public override global::Java.Interop.JniPeerMembers JniPeerMembers {
			get { return _members; }
		}

		/// <summary>
		/// Together with ThresholdType, this reports this class as the boundary the runtime uses
		/// when it decides how calls on subclass instances are dispatched.
		/// </summary>
		protected override IntPtr ThresholdClass {
			get { return _members.JniPeerType.PeerReference.Handle; }
		}

		protected override global::System.Type ThresholdType {
			get { return _members.ManagedPeerType; }
		}

		/// <summary>
		/// Used by the runtime to wrap a Java object that already exists. The transfer argument
		/// says whether this peer takes over the passed reference or only borrows it.
		/// </summary>
		protected Clover (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer) {}

		// Metadata.xml XPath constructor reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='Clover']/constructor[@name='Clover' and count(parameter)=0]"
		[Register (".ctor", "()V", "")]
		public unsafe Clover () : base (IntPtr.Zero, JniHandleOwnership.DoNotTransfer)
		{
			// A handle can already be set here when a subclass instance was bound to its Java
			// object before this body ran. Creating another Java object would leave two peers for
			// one managed instance.
			if (Handle != IntPtr.Zero)
				return;

			// Same two-step creation as any bound constructor. Handing over GetType() makes a
			// subclass produce its own Java type rather than this class.
			var __r = _members.InstanceMethods.StartCreateInstance ("()V", GetType (), null);
			SetHandle (__r.Handle, JniHandleOwnership.TransferLocalRef);
			_members.InstanceMethods.FinishCreateInstance ("()V", this, null);
		}

		/// <summary>
		/// Null until the handler getter below is first called, then reused for every later
		/// registration.
		/// </summary>
		static Delegate cb_GetLastOrderId;
#pragma warning disable 0169
		/// <summary>
		/// Its name is the third Register argument on the LastOrderId getter. The delegate shape
		/// (env, this) -&gt; IntPtr matches a method that returns a Java String reference.
		/// </summary>
		static Delegate GetGetLastOrderIdHandler ()
		{
			// JNINativeWrapper.CreateDelegate wraps n_GetLastOrderId for exception handling across
			// the JNI boundary before it is cached.
			if (cb_GetLastOrderId == null)
				cb_GetLastOrderId = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr>) n_GetLastOrderId);
			return cb_GetLastOrderId;
		}

		/// <summary>
		/// Entry point for Java calls on a managed subclass. It finds the managed peer with
		/// DoNotTransfer, because JNI owns the incoming reference for the duration of the call. It
		/// then reads the property, which may be overridden, and returns a new Java string as a
		/// local reference.
		/// </summary>
		static IntPtr n_GetLastOrderId (IntPtr jnienv, IntPtr native__this)
		{
			global::Clover.Synelio.Com.Cloversdk.Clover __this = global::Java.Lang.Object.GetObject<global::Clover.Synelio.Com.Cloversdk.Clover> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			return JNIEnv.NewString (__this.LastOrderId);
		}
#pragma warning restore 0169

		public virtual unsafe string LastOrderId {
			// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='Clover']/method[@name='GetLastOrderId' and count(parameter)=0]"
			[Register ("GetLastOrderId", "()Ljava/lang/String;", "GetGetLastOrderIdHandler")]
			get {
				// When this is a managed subclass, InvokeVirtualObjectMethod calls the Java method
				// non-virtually. An override that calls base.LastOrderId therefore reaches Java
				// instead of looping back through n_GetLastOrderId.
				var __rm = _members.InstanceMethods.InvokeVirtualObjectMethod ("GetLastOrderId.()Ljava/lang/String;", this, null);
				// TransferLocalRef lets GetString release the returned local reference once the
				// text is converted.
				return JNIEnv.GetString (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			}
		}

		static Delegate cb_GetMerchantInformation;
#pragma warning disable 0169
		static Delegate GetGetMerchantInformationHandler ()
		{
			if (cb_GetMerchantInformation == null)
				cb_GetMerchantInformation = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr>) n_GetMerchantInformation);
			return cb_GetMerchantInformation;
		}

		static IntPtr n_GetMerchantInformation (IntPtr jnienv, IntPtr native__this)
		{
			global::Clover.Synelio.Com.Cloversdk.Clover __this = global::Java.Lang.Object.GetObject<global::Clover.Synelio.Com.Cloversdk.Clover> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			// ToLocalJniHandle turns the managed MerchantInformation returned by the property into
			// a local reference that JNI hands back to the Java caller.
			return JNIEnv.ToLocalJniHandle (__this.MerchantInformation);
		}
#pragma warning restore 0169

		public virtual unsafe global::Clover.Synelio.Com.Cloversdk.MerchantInformation MerchantInformation {
			// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='Clover']/method[@name='GetMerchantInformation' and count(parameter)=0]"
			[Register ("GetMerchantInformation", "()Lclover/synelio/com/cloversdk/MerchantInformation;", "GetGetMerchantInformationHandler")]
			get {
				var __rm = _members.InstanceMethods.InvokeVirtualObjectMethod ("GetMerchantInformation.()Lclover/synelio/com/cloversdk/MerchantInformation;", this, null);
				// GetObject finds or creates the managed MerchantInformation wrapper for the
				// returned reference and takes ownership of it.
				return global::Java.Lang.Object.GetObject<global::Clover.Synelio.Com.Cloversdk.MerchantInformation> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			}
		}

		static Delegate cb_AddVariablePriceItem_Ljava_lang_String_Ljava_lang_String_Ljava_lang_Long_Ljava_lang_String_Z;
#pragma warning disable 0169
		/// <summary>
		/// The Func shape (env, this, four references, bool) -&gt; bool mirrors the JNI signature
		/// (String, String, Long, String, boolean) -&gt; boolean. If the two disagreed, the
		/// arguments Java passes would be read into the wrong slots.
		/// </summary>
		static Delegate GetAddVariablePriceItem_Ljava_lang_String_Ljava_lang_String_Ljava_lang_Long_Ljava_lang_String_ZHandler ()
		{
			if (cb_AddVariablePriceItem_Ljava_lang_String_Ljava_lang_String_Ljava_lang_Long_Ljava_lang_String_Z == null)
				cb_AddVariablePriceItem_Ljava_lang_String_Ljava_lang_String_Ljava_lang_Long_Ljava_lang_String_Z = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr, IntPtr, IntPtr, IntPtr, bool, bool>) n_AddVariablePriceItem_Ljava_lang_String_Ljava_lang_String_Ljava_lang_Long_Ljava_lang_String_Z);
			return cb_AddVariablePriceItem_Ljava_lang_String_Ljava_lang_String_Ljava_lang_Long_Ljava_lang_String_Z;
		}

		/// <summary>
		/// The third argument stays a Java.Lang.Long object rather than a C# long, as the Java
		/// signature requires. Every incoming reference is read with DoNotTransfer because JNI
		/// still owns it.
		/// </summary>
		static bool n_AddVariablePriceItem_Ljava_lang_String_Ljava_lang_String_Ljava_lang_Long_Ljava_lang_String_Z (IntPtr jnienv, IntPtr native__this, IntPtr native_p0, IntPtr native_p1, IntPtr native_p2, IntPtr native_p3, bool p4)
		{
			global::Clover.Synelio.Com.Cloversdk.Clover __this = global::Java.Lang.Object.GetObject<global::Clover.Synelio.Com.Cloversdk.Clover> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			string p0 = JNIEnv.GetString (native_p0, JniHandleOwnership.DoNotTransfer);
			string p1 = JNIEnv.GetString (native_p1, JniHandleOwnership.DoNotTransfer);
			global::Java.Lang.Long p2 = global::Java.Lang.Object.GetObject<global::Java.Lang.Long> (native_p2, JniHandleOwnership.DoNotTransfer);
			string p3 = JNIEnv.GetString (native_p3, JniHandleOwnership.DoNotTransfer);
			bool __ret = __this.AddVariablePriceItem (p0, p1, p2, p3, p4);
			return __ret;
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='Clover']/method[@name='AddVariablePriceItem' and count(parameter)=5 and parameter[1][@type='java.lang.String'] and parameter[2][@type='java.lang.String'] and parameter[3][@type='java.lang.Long'] and parameter[4][@type='java.lang.String'] and parameter[5][@type='boolean']]"
		[Register ("AddVariablePriceItem", "(Ljava/lang/String;Ljava/lang/String;Ljava/lang/Long;Ljava/lang/String;Z)Z", "GetAddVariablePriceItem_Ljava_lang_String_Ljava_lang_String_Ljava_lang_Long_Ljava_lang_String_ZHandler")]
		public virtual unsafe bool AddVariablePriceItem (string p0, string p1, global::Java.Lang.Long p2, string p3, bool p4)
		{
			// Only the three strings need new local references. The Long already has a Java handle
			// and the boolean is a primitive, so neither is converted.
			IntPtr native_p0 = JNIEnv.NewString (p0);
			IntPtr native_p1 = JNIEnv.NewString (p1);
			IntPtr native_p3 = JNIEnv.NewString (p3);
			try {
				// Slots follow the signature order. For example, AddVariablePriceItem("a", "b",
				// price, "c", true) puts "a" in slot 0, "b" in 1, price's handle in 2, "c" in 3
				// and true in 4. Stack-allocated slots need no freeing.
				JniArgumentValue* __args = stackalloc JniArgumentValue [5];
				__args [0] = new JniArgumentValue (native_p0);
				__args [1] = new JniArgumentValue (native_p1);
				// A null Long is sent as IntPtr.Zero, which JNI treats as a Java null. The cast to
				// Java.Lang.Object reaches the Handle property.
				__args [2] = new JniArgumentValue (p2 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p2).Handle);
				__args [3] = new JniArgumentValue (native_p3);
				__args [4] = new JniArgumentValue (p4);
				var __rm = _members.InstanceMethods.InvokeVirtualBooleanMethod ("AddVariablePriceItem.(Ljava/lang/String;Ljava/lang/String;Ljava/lang/Long;Ljava/lang/String;Z)Z", this, __args);
				return __rm;
			} finally {
				// The finally frees the three string references even if the Java call throws. The
				// Long's handle belongs to p2, so it is not deleted here.
				JNIEnv.DeleteLocalRef (native_p0);
				JNIEnv.DeleteLocalRef (native_p1);
				JNIEnv.DeleteLocalRef (native_p3);
			}
		}

		static Delegate cb_ConnectOrderAndInventory;
#pragma warning disable 0169
		static Delegate GetConnectOrderAndInventoryHandler ()
		{
			if (cb_ConnectOrderAndInventory == null)
				cb_ConnectOrderAndInventory = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, bool>) n_ConnectOrderAndInventory);
			return cb_ConnectOrderAndInventory;
		}

		/// <summary>
		/// A callback with no arguments still receives jnienv and the Java this, and only the peer
		/// lookup happens before it delegates.
		/// </summary>
		static bool n_ConnectOrderAndInventory (IntPtr jnienv, IntPtr native__this)
		{
			global::Clover.Synelio.Com.Cloversdk.Clover __this = global::Java.Lang.Object.GetObject<global::Clover.Synelio.Com.Cloversdk.Clover> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			bool __ret = __this.ConnectOrderAndInventory ();
			return __ret;
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='Clover']/method[@name='ConnectOrderAndInventory' and count(parameter)=0]"
		[Register ("ConnectOrderAndInventory", "()Z", "GetConnectOrderAndInventoryHandler")]
		public virtual unsafe bool ConnectOrderAndInventory ()
		{
			// There are no arguments, so no local references are created, null is passed for the
			// argument array, and no cleanup block is needed.
			return _members.InstanceMethods.InvokeVirtualBooleanMethod ("ConnectOrderAndInventory.()Z", this, null);
		}

		static Delegate cb_CreateNewOrder;
#pragma warning disable 0169
		static Delegate GetCreateNewOrderHandler ()
		{
			if (cb_CreateNewOrder == null)
				cb_CreateNewOrder = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr>) n_CreateNewOrder);
			return cb_CreateNewOrder;
		}

		static IntPtr n_CreateNewOrder (IntPtr jnienv, IntPtr native__this)
		{
			global::Clover.Synelio.Com.Cloversdk.Clover __this = global::Java.Lang.Object.GetObject<global::Clover.Synelio.Com.Cloversdk.Clover> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			// The managed result becomes a new Java string. As a local reference created in a
			// native call, JNI releases it when the call returns to Java.
			return JNIEnv.NewString (__this.CreateNewOrder ());
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='Clover']/method[@name='CreateNewOrder' and count(parameter)=0]"
		[Register ("CreateNewOrder", "()Ljava/lang/String;", "GetCreateNewOrderHandler")]
		public virtual unsafe string CreateNewOrder ()
		{
			var __rm = _members.InstanceMethods.InvokeVirtualObjectMethod ("CreateNewOrder.()Ljava/lang/String;", this, null);
			// The Java string result is converted to a C# string, and its local reference is
			// released by GetString.
			return JNIEnv.GetString (__rm.Handle, JniHandleOwnership.TransferLocalRef);
		}

		static Delegate cb_DeleteOrder_Ljava_lang_String_;
#pragma warning disable 0169
		static Delegate GetDeleteOrder_Ljava_lang_String_Handler ()
		{
			if (cb_DeleteOrder_Ljava_lang_String_ == null)
				cb_DeleteOrder_Ljava_lang_String_ = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr, IntPtr>) n_DeleteOrder_Ljava_lang_String_);
			return cb_DeleteOrder_Ljava_lang_String_;
		}

		static IntPtr n_DeleteOrder_Ljava_lang_String_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0)
		{
			global::Clover.Synelio.Com.Cloversdk.Clover __this = global::Java.Lang.Object.GetObject<global::Clover.Synelio.Com.Cloversdk.Clover> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			string p0 = JNIEnv.GetString (native_p0, JniHandleOwnership.DoNotTransfer);
			// The override returns a Java.Lang.Boolean object, so ToLocalJniHandle passes back a
			// reference that matches the Ljava/lang/Boolean; return type.
			return JNIEnv.ToLocalJniHandle (__this.DeleteOrder (p0));
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='Clover']/method[@name='DeleteOrder' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
		[Register ("DeleteOrder", "(Ljava/lang/String;)Ljava/lang/Boolean;", "GetDeleteOrder_Ljava_lang_String_Handler")]
		public virtual unsafe global::Java.Lang.Boolean DeleteOrder (string p0)
		{
			// The string reference is created before the try block, so the finally only runs once
			// there is a reference to delete.
			IntPtr native_p0 = JNIEnv.NewString (p0);
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				__args [0] = new JniArgumentValue (native_p0);
				// The Java method returns a boxed java.lang.Boolean rather than a primitive. That
				// is why the object invoke is used and the result is wrapped as Java.Lang.Boolean,
				// so callers get an object and not a bool.
				var __rm = _members.InstanceMethods.InvokeVirtualObjectMethod ("DeleteOrder.(Ljava/lang/String;)Ljava/lang/Boolean;", this, __args);
				return global::Java.Lang.Object.GetObject<global::Java.Lang.Boolean> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			} finally {
				JNIEnv.DeleteLocalRef (native_p0);
			}
		}

		static Delegate cb_DisconnectOrderAndInventory;
#pragma warning disable 0169
		/// <summary>
		/// A void Java method uses an Action delegate instead of a Func, because no value goes back
		/// to Java.
		/// </summary>
		static Delegate GetDisconnectOrderAndInventoryHandler ()
		{
			if (cb_DisconnectOrderAndInventory == null)
				cb_DisconnectOrderAndInventory = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr>) n_DisconnectOrderAndInventory);
			return cb_DisconnectOrderAndInventory;
		}

		static void n_DisconnectOrderAndInventory (IntPtr jnienv, IntPtr native__this)
		{
			global::Clover.Synelio.Com.Cloversdk.Clover __this = global::Java.Lang.Object.GetObject<global::Clover.Synelio.Com.Cloversdk.Clover> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			// The override runs with no result to convert; any exception is handled by the wrapper
			// built in the handler getter.
			__this.DisconnectOrderAndInventory ();
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='Clover']/method[@name='DisconnectOrderAndInventory' and count(parameter)=0]"
		[Register ("DisconnectOrderAndInventory", "()V", "GetDisconnectOrderAndInventoryHandler")]
		public virtual unsafe void DisconnectOrderAndInventory ()
		{
			// No arguments and no result, so the call is a single void invoke with nothing to
			// convert or release.
			_members.InstanceMethods.InvokeVirtualVoidMethod ("DisconnectOrderAndInventory.()V", this, null);
		}

		static Delegate cb_GetCloverAccount_Landroid_content_Context_;
#pragma warning disable 0169
		static Delegate GetGetCloverAccount_Landroid_content_Context_Handler ()
		{
			if (cb_GetCloverAccount_Landroid_content_Context_ == null)
				cb_GetCloverAccount_Landroid_content_Context_ = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr, bool>) n_GetCloverAccount_Landroid_content_Context_);
			return cb_GetCloverAccount_Landroid_content_Context_;
		}

		static bool n_GetCloverAccount_Landroid_content_Context_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0)
		{
			global::Clover.Synelio.Com.Cloversdk.Clover __this = global::Java.Lang.Object.GetObject<global::Clover.Synelio.Com.Cloversdk.Clover> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			// The incoming Context reference is wrapped as a managed Android.Content.Context peer,
			// without taking ownership, before the override sees it.
			global::Android.Content.Context p0 = global::Java.Lang.Object.GetObject<global::Android.Content.Context> (native_p0, JniHandleOwnership.DoNotTransfer);
			bool __ret = __this.GetCloverAccount (p0);
			return __ret;
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='Clover']/method[@name='GetCloverAccount' and count(parameter)=1 and parameter[1][@type='android.content.Context']]"
		[Register ("GetCloverAccount", "(Landroid/content/Context;)Z", "GetGetCloverAccount_Landroid_content_Context_Handler")]
		public virtual unsafe bool GetCloverAccount (global::Android.Content.Context p0)
		{
			JniArgumentValue* __args = stackalloc JniArgumentValue [1];
			// The Context is already a Java object, so its Handle is passed directly. No new
			// reference is made, nothing is deleted afterwards, and a null Context is sent as
			// IntPtr.Zero.
			__args [0] = new JniArgumentValue (p0 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p0).Handle);
			var __rm = _members.InstanceMethods.InvokeVirtualBooleanMethod ("GetCloverAccount.(Landroid/content/Context;)Z", this, __args);
			return __rm;
		}

		static Delegate cb_GetOrderById_Ljava_lang_String_;
#pragma warning disable 0169
		static Delegate GetGetOrderById_Ljava_lang_String_Handler ()
		{
			if (cb_GetOrderById_Ljava_lang_String_ == null)
				cb_GetOrderById_Ljava_lang_String_ = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr, bool>) n_GetOrderById_Ljava_lang_String_);
			return cb_GetOrderById_Ljava_lang_String_;
		}

		static bool n_GetOrderById_Ljava_lang_String_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0)
		{
			global::Clover.Synelio.Com.Cloversdk.Clover __this = global::Java.Lang.Object.GetObject<global::Clover.Synelio.Com.Cloversdk.Clover> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			// The string id is copied into a C# string, and DoNotTransfer leaves the incoming
			// reference to JNI.
			string p0 = JNIEnv.GetString (native_p0, JniHandleOwnership.DoNotTransfer);
			bool __ret = __this.GetOrderById (p0);
			return __ret;
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='Clover']/method[@name='GetOrderById' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
		[Register ("GetOrderById", "(Ljava/lang/String;)Z", "GetGetOrderById_Ljava_lang_String_Handler")]
		public virtual unsafe bool GetOrderById (string p0)
		{
			// The same string pattern as the other single-string members: make the reference,
			// invoke inside try, delete in finally. The boolean result needs no conversion.
			IntPtr native_p0 = JNIEnv.NewString (p0);
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				__args [0] = new JniArgumentValue (native_p0);
				var __rm = _members.InstanceMethods.InvokeVirtualBooleanMethod ("GetOrderById.(Ljava/lang/String;)Z", this, __args);
				return __rm;
			} finally {
				JNIEnv.DeleteLocalRef (native_p0);
			}
		}

		static Delegate cb_GetPrepaidLineItems_Ljava_lang_String_Ljava_lang_String_;
#pragma warning disable 0169
		static Delegate GetGetPrepaidLineItems_Ljava_lang_String_Ljava_lang_String_Handler ()
		{
			if (cb_GetPrepaidLineItems_Ljava_lang_String_Ljava_lang_String_ == null)
				cb_GetPrepaidLineItems_Ljava_lang_String_Ljava_lang_String_ = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr, IntPtr, IntPtr>) n_GetPrepaidLineItems_Ljava_lang_String_Ljava_lang_String_);
			return cb_GetPrepaidLineItems_Ljava_lang_String_Ljava_lang_String_;
		}

		static IntPtr n_GetPrepaidLineItems_Ljava_lang_String_Ljava_lang_String_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0, IntPtr native_p1)
		{
			global::Clover.Synelio.Com.Cloversdk.Clover __this = global::Java.Lang.Object.GetObject<global::Clover.Synelio.Com.Cloversdk.Clover> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			string p0 = JNIEnv.GetString (native_p0, JniHandleOwnership.DoNotTransfer);
			string p1 = JNIEnv.GetString (native_p1, JniHandleOwnership.DoNotTransfer);
			// JavaList<string>.ToLocalJniHandle converts the IList<string> returned by the
			// override into a java.util.List local reference for the Java caller.
			return JavaList<string>.ToLocalJniHandle (__this.GetPrepaidLineItems (p0, p1));
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='Clover']/method[@name='GetPrepaidLineItems' and count(parameter)=2 and parameter[1][@type='java.lang.String'] and parameter[2][@type='java.lang.String']]"
		[Register ("GetPrepaidLineItems", "(Ljava/lang/String;Ljava/lang/String;)Ljava/util/List;", "GetGetPrepaidLineItems_Ljava_lang_String_Ljava_lang_String_Handler")]
		public virtual unsafe global::System.Collections.Generic.IList<string> GetPrepaidLineItems (string p0, string p1)
		{
			// Both strings get their own references before the try block, and the finally deletes
			// both in the same order.
			IntPtr native_p0 = JNIEnv.NewString (p0);
			IntPtr native_p1 = JNIEnv.NewString (p1);
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [2];
				__args [0] = new JniArgumentValue (native_p0);
				__args [1] = new JniArgumentValue (native_p1);
				var __rm = _members.InstanceMethods.InvokeVirtualObjectMethod ("GetPrepaidLineItems.(Ljava/lang/String;Ljava/lang/String;)Ljava/util/List;", this, __args);
				// FromJniHandle wraps the returned java.util.List as an IList<string> and takes
				// over its local reference.
				return JavaList<string>.FromJniHandle (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			} finally {
				JNIEnv.DeleteLocalRef (native_p0);
				JNIEnv.DeleteLocalRef (native_p1);
			}
		}

		static Delegate cb_GetPrinter_I;
#pragma warning disable 0169
		static Delegate GetGetPrinter_IHandler ()
		{
			if (cb_GetPrinter_I == null)
				cb_GetPrinter_I = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, int, bool>) n_GetPrinter_I);
			return cb_GetPrinter_I;
		}

		/// <summary>
		/// The int arrives as a plain value, so only the peer lookup is needed before the override
		/// is called.
		/// </summary>
		static bool n_GetPrinter_I (IntPtr jnienv, IntPtr native__this, int p0)
		{
			global::Clover.Synelio.Com.Cloversdk.Clover __this = global::Java.Lang.Object.GetObject<global::Clover.Synelio.Com.Cloversdk.Clover> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			bool __ret = __this.GetPrinter (p0);
			return __ret;
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='Clover']/method[@name='GetPrinter' and count(parameter)=1 and parameter[1][@type='int']]"
		[Register ("GetPrinter", "(I)Z", "GetGetPrinter_IHandler")]
		public virtual unsafe bool GetPrinter (int p0)
		{
			JniArgumentValue* __args = stackalloc JniArgumentValue [1];
			// A primitive int goes straight into its argument slot. No reference is created, so no
			// try/finally is needed.
			__args [0] = new JniArgumentValue (p0);
			var __rm = _members.InstanceMethods.InvokeVirtualBooleanMethod ("GetPrinter.(I)Z", this, __args);
			return __rm;
		}

		static Delegate cb_HasPayments_Ljava_lang_String_;
#pragma warning disable 0169
		static Delegate GetHasPayments_Ljava_lang_String_Handler ()
		{
			if (cb_HasPayments_Ljava_lang_String_ == null)
				cb_HasPayments_Ljava_lang_String_ = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr, bool>) n_HasPayments_Ljava_lang_String_);
			return cb_HasPayments_Ljava_lang_String_;
		}

		static bool n_HasPayments_Ljava_lang_String_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0)
		{
			global::Clover.Synelio.Com.Cloversdk.Clover __this = global::Java.Lang.Object.GetObject<global::Clover.Synelio.Com.Cloversdk.Clover> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			string p0 = JNIEnv.GetString (native_p0, JniHandleOwnership.DoNotTransfer);
			// The string is converted for the override, and the bool result goes back to Java
			// unchanged.
			bool __ret = __this.HasPayments (p0);
			return __ret;
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='Clover']/method[@name='HasPayments' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
		[Register ("HasPayments", "(Ljava/lang/String;)Z", "GetHasPayments_Ljava_lang_String_Handler")]
		public virtual unsafe bool HasPayments (string p0)
		{
			IntPtr native_p0 = JNIEnv.NewString (p0);
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				__args [0] = new JniArgumentValue (native_p0);
				// A primitive boolean result comes back as a C# bool directly, with no reference
				// to release.
				var __rm = _members.InstanceMethods.InvokeVirtualBooleanMethod ("HasPayments.(Ljava/lang/String;)Z", this, __args);
				return __rm;
			} finally {
				JNIEnv.DeleteLocalRef (native_p0);
			}
		}

		static Delegate cb_IsOrderFullyPaid_Ljava_lang_String_;
#pragma warning disable 0169
		static Delegate GetIsOrderFullyPaid_Ljava_lang_String_Handler ()
		{
			if (cb_IsOrderFullyPaid_Ljava_lang_String_ == null)
				cb_IsOrderFullyPaid_Ljava_lang_String_ = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr, bool>) n_IsOrderFullyPaid_Ljava_lang_String_);
			return cb_IsOrderFullyPaid_Ljava_lang_String_;
		}

		static bool n_IsOrderFullyPaid_Ljava_lang_String_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0)
		{
			global::Clover.Synelio.Com.Cloversdk.Clover __this = global::Java.Lang.Object.GetObject<global::Clover.Synelio.Com.Cloversdk.Clover> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			// The id reference stays owned by JNI, and only its text is copied for the managed
			// override.
			string p0 = JNIEnv.GetString (native_p0, JniHandleOwnership.DoNotTransfer);
			bool __ret = __this.IsOrderFullyPaid (p0);
			return __ret;
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='Clover']/method[@name='IsOrderFullyPaid' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
		[Register ("IsOrderFullyPaid", "(Ljava/lang/String;)Z", "GetIsOrderFullyPaid_Ljava_lang_String_Handler")]
		public virtual unsafe bool IsOrderFullyPaid (string p0)
		{
			IntPtr native_p0 = JNIEnv.NewString (p0);
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				__args [0] = new JniArgumentValue (native_p0);
				var __rm = _members.InstanceMethods.InvokeVirtualBooleanMethod ("IsOrderFullyPaid.(Ljava/lang/String;)Z", this, __args);
				return __rm;
			} finally {
				// This runs whether or not the Java call throws, so the string reference never
				// outlives the call.
				JNIEnv.DeleteLocalRef (native_p0);
			}
		}

		static Delegate cb_PaymentWasSuccessful_Landroid_content_Intent_;
#pragma warning disable 0169
		static Delegate GetPaymentWasSuccessful_Landroid_content_Intent_Handler ()
		{
			if (cb_PaymentWasSuccessful_Landroid_content_Intent_ == null)
				cb_PaymentWasSuccessful_Landroid_content_Intent_ = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr, bool>) n_PaymentWasSuccessful_Landroid_content_Intent_);
			return cb_PaymentWasSuccessful_Landroid_content_Intent_;
		}

		static bool n_PaymentWasSuccessful_Landroid_content_Intent_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0)
		{
			global::Clover.Synelio.Com.Cloversdk.Clover __this = global::Java.Lang.Object.GetObject<global::Clover.Synelio.Com.Cloversdk.Clover> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			// The incoming Intent is wrapped as a managed Android.Content.Intent peer without
			// taking over its reference.
			global::Android.Content.Intent p0 = global::Java.Lang.Object.GetObject<global::Android.Content.Intent> (native_p0, JniHandleOwnership.DoNotTransfer);
			bool __ret = __this.PaymentWasSuccessful (p0);
			return __ret;
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='Clover']/method[@name='PaymentWasSuccessful' and count(parameter)=1 and parameter[1][@type='android.content.Intent']]"
		[Register ("PaymentWasSuccessful", "(Landroid/content/Intent;)Z", "GetPaymentWasSuccessful_Landroid_content_Intent_Handler")]
		public virtual unsafe bool PaymentWasSuccessful (global::Android.Content.Intent p0)
		{
			JniArgumentValue* __args = stackalloc JniArgumentValue [1];
			// An Intent is already a Java object, so its Handle is borrowed rather than copied,
			// and a null Intent is sent as IntPtr.Zero.
			__args [0] = new JniArgumentValue (p0 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p0).Handle);
			var __rm = _members.InstanceMethods.InvokeVirtualBooleanMethod ("PaymentWasSuccessful.(Landroid/content/Intent;)Z", this, __args);
			return __rm;
		}

		static Delegate cb_PrintText_Ljava_lang_String_;
#pragma warning disable 0169
		static Delegate GetPrintText_Ljava_lang_String_Handler ()
		{
			if (cb_PrintText_Ljava_lang_String_ == null)
				cb_PrintText_Ljava_lang_String_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr>) n_PrintText_Ljava_lang_String_);
			return cb_PrintText_Ljava_lang_String_;
		}

		static void n_PrintText_Ljava_lang_String_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0)
		{
			global::Clover.Synelio.Com.Cloversdk.Clover __this = global::Java.Lang.Object.GetObject<global::Clover.Synelio.Com.Cloversdk.Clover> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			string p0 = JNIEnv.GetString (native_p0, JniHandleOwnership.DoNotTransfer);
			// The string is handed to the override, and with a void signature nothing is returned
			// to Java.
			__this.PrintText (p0);
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='Clover']/method[@name='PrintText' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
		[Register ("PrintText", "(Ljava/lang/String;)V", "GetPrintText_Ljava_lang_String_Handler")]
		public virtual unsafe void PrintText (string p0)
		{
			IntPtr native_p0 = JNIEnv.NewString (p0);
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				__args [0] = new JniArgumentValue (native_p0);
				// A void result leaves nothing to convert, so the try block exists only so that
				// the string reference can be deleted.
				_members.InstanceMethods.InvokeVirtualVoidMethod ("PrintText.(Ljava/lang/String;)V", this, __args);
			} finally {
				JNIEnv.DeleteLocalRef (native_p0);
			}
		}

		static Delegate cb_PrintTextWithActivePrinter_Ljava_lang_String_;
#pragma warning disable 0169
		static Delegate GetPrintTextWithActivePrinter_Ljava_lang_String_Handler ()
		{
			if (cb_PrintTextWithActivePrinter_Ljava_lang_String_ == null)
				cb_PrintTextWithActivePrinter_Ljava_lang_String_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr>) n_PrintTextWithActivePrinter_Ljava_lang_String_);
			return cb_PrintTextWithActivePrinter_Ljava_lang_String_;
		}

		static void n_PrintTextWithActivePrinter_Ljava_lang_String_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0)
		{
			global::Clover.Synelio.Com.Cloversdk.Clover __this = global::Java.Lang.Object.GetObject<global::Clover.Synelio.Com.Cloversdk.Clover> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			string p0 = JNIEnv.GetString (native_p0, JniHandleOwnership.DoNotTransfer);
			// This has the same shape as the PrintText callback but is dispatched to its own
			// overridable member.
			__this.PrintTextWithActivePrinter (p0);
		}
#pragma warning restore 0169

		// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='Clover']/method[@name='PrintTextWithActivePrinter' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
		[Register ("PrintTextWithActivePrinter", "(Ljava/lang/String;)V", "GetPrintTextWithActivePrinter_Ljava_lang_String_Handler")]
		public virtual unsafe void PrintTextWithActivePrinter (string p0)
		{
			IntPtr native_p0 = JNIEnv.NewString (p0);
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				__args [0] = new JniArgumentValue (native_p0);
				// This takes the same string-in, void-out path as PrintText, but the descriptor
				// names a different Java method, so the two are resolved separately.
				_members.InstanceMethods.InvokeVirtualVoidMethod ("PrintTextWithActivePrinter.(Ljava/lang/String;)V", this, __args);
			} finally {
				// This frees the one string reference created above, whether or not the invoke
				// throws.
				JNIEnv.DeleteLocalRef (native_p0);
			}
		}

	}
}
