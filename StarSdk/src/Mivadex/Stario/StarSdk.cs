/*
 * Exposes a Java printer class and a Java callback interface to .NET on Android through JNI, in
 * both directions. Managed calls on StarPrinter look up the Java method by its "name.signature"
 * key in the shared _members table, convert strings, bitmaps, enum objects and arrays into JNI
 * arguments, invoke the method, and release any local references they created. Calls from Java go
 * the other way: each Register attribute names a static getter that builds a delegate once. When
 * invoked, that delegate finds the managed peer for the Java object and calls the virtual managed
 * member, so an override in a managed subclass is what Java reaches. The callback interface only
 * declares Java method signatures and names an invoker type that dispatches them.
 */
using System;
using Android.Runtime;
using Java.Interop;

namespace Com.Mivadex.Stario {
	/// <summary>
	/// Maps the Java interface to this managed interface. The third argument names the invoker type
	/// the runtime uses to wrap a Java object that implements the interface but has no managed
	/// class of its own.
	/// </summary>
	[global::Android.Runtime.Register ("com/mivadex/stario/StarProxiPRNTManagerCallback", "", "Com.Mivadex.Stario.IStarProxiPRNTManagerCallbackInvoker")]
	public interface IStarProxiPRNTManagerCallback : global::Android.Runtime.IJavaObject, global::System.IDisposable
	{
		
		/// <summary>
		/// Each Register gives the Java method name, its JNI signature and a "handler getter:type,
		/// assembly" string that the runtime resolves when a managed class implements this
		/// interface; "(Ljava/lang/String;)V" means one String argument and a void return.
		/// </summary>
		[Register ("onClosestCashDrawerFound", "(Ljava/lang/String;)V", "GetOnClosestCashDrawerFound_Ljava_lang_String_Handler:Com.Mivadex.Stario.IStarProxiPRNTManagerCallbackInvoker, StarSdk")]
		void OnClosestCashDrawerFound (string p0);

		/// <summary>
		/// Same shape as the cash drawer callback: a single String argument and no return value, so
		/// only the method name tells the two apart on the Java side.
		/// </summary>
		[Register ("onClosestPrinterFound", "(Ljava/lang/String;)V", "GetOnClosestPrinterFound_Ljava_lang_String_Handler:Com.Mivadex.Stario.IStarProxiPRNTManagerCallbackInvoker, StarSdk")]
		void OnClosestPrinterFound (string p0);

		/// <summary>
		/// The JNI signature decodes to (String, StarProxiPRNTManagerCallback$StarDeviceType,
		/// String, int) returning void. The nested Java type becomes the managed
		/// StarProxiPRNTManagerCallbackStarDeviceType, and the parameter order here must match that
		/// signature exactly.
		/// </summary>
		[Register ("onPortDiscovered", "(Ljava/lang/String;Lcom/mivadex/stario/StarProxiPRNTManagerCallback$StarDeviceType;Ljava/lang/String;I)V", "GetOnPortDiscovered_Ljava_lang_String_Lcom_mivadex_stario_StarProxiPRNTManagerCallback_StarDeviceType_Ljava_lang_String_IHandler:Com.Mivadex.Stario.IStarProxiPRNTManagerCallbackInvoker, StarSdk")]
		void OnPortDiscovered (string p0, global::Com.Mivadex.Stario.StarProxiPRNTManagerCallbackStarDeviceType? p1, string? p2, int p3);

		/// <summary>
		/// Two String arguments, void return; only the second is declared nullable on the managed
		/// side.
		/// </summary>
		[Register ("onStateUpdated", "(Ljava/lang/String;Ljava/lang/String;)V", "GetOnStateUpdated_Ljava_lang_String_Ljava_lang_String_Handler:Com.Mivadex.Stario.IStarProxiPRNTManagerCallbackInvoker, StarSdk")]
		void OnStateUpdated (string p0, string? p1);
	}
}
namespace Com.Synelio.Starmicrosdk {
	/// <summary>
	/// DoNotGenerateAcw=true tells the build not to generate a Java wrapper class for this type,
	/// because the Java class named here already exists and is the one instantiated.
	/// </summary>
	[global::Android.Runtime.Register ("com/synelio/starmicrosdk/StarPrinter", DoNotGenerateAcw=true)]
	public class StarPrinter : global::Java.Lang.Object {

		/// <summary>
		/// Holds the delegate for Java-to-managed calls of getPrinterPortName(). It stays null
		/// until its getter first runs, and every later call reuses it.
		/// </summary>
		static Delegate? cb_getPrinterPortName;
#pragma warning disable 0169
		/// <summary>
		/// Named by the Register attribute on the PrinterPortName getter. It is called when a
		/// managed subclass needs native registration, and wraps n_GetPrinterPortName with
		/// JNINativeWrapper so exceptions are handled at the JNI boundary.
		/// </summary>
		static Delegate GetGetPrinterPortNameHandler ()
		{
			if (cb_getPrinterPortName == null)
				cb_getPrinterPortName = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr>) n_GetPrinterPortName);
			return cb_getPrinterPortName;
		}

		/// <summary>
		/// Java calls this with its environment and object pointers. DoNotTransfer leaves the
		/// incoming reference owned by the JNI frame. The returned string is a new local reference
		/// that Java receives as the method's result.
		/// </summary>
		static IntPtr n_GetPrinterPortName (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Starmicrosdk.StarPrinter __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarPrinter> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			return JNIEnv.NewString (__this.PrinterPortName);
		}
#pragma warning restore 0169

		static Delegate? cb_addBarCode_Ljava_lang_String_Lcom_synelio_starmicrosdk_StarConstant_BarcodeSymbology_Lcom_synelio_starmicrosdk_StarConstant_BarcodeWidth_IZ;
#pragma warning disable 0169
		static Delegate GetAddBarCode_Ljava_lang_String_Lcom_synelio_starmicrosdk_StarConstant_BarcodeSymbology_Lcom_synelio_starmicrosdk_StarConstant_BarcodeWidth_IZHandler ()
		{
			if (cb_addBarCode_Ljava_lang_String_Lcom_synelio_starmicrosdk_StarConstant_BarcodeSymbology_Lcom_synelio_starmicrosdk_StarConstant_BarcodeWidth_IZ == null)
				cb_addBarCode_Ljava_lang_String_Lcom_synelio_starmicrosdk_StarConstant_BarcodeSymbology_Lcom_synelio_starmicrosdk_StarConstant_BarcodeWidth_IZ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr, IntPtr, IntPtr, int, bool>) n_AddBarCode_Ljava_lang_String_Lcom_synelio_starmicrosdk_StarConstant_BarcodeSymbology_Lcom_synelio_starmicrosdk_StarConstant_BarcodeWidth_IZ);
			return cb_addBarCode_Ljava_lang_String_Lcom_synelio_starmicrosdk_StarConstant_BarcodeSymbology_Lcom_synelio_starmicrosdk_StarConstant_BarcodeWidth_IZ;
		}

		/// <summary>
		/// Each object argument is turned into a managed value without taking ownership: the text
		/// is copied into a .NET string and the two StarConstant objects are wrapped as peers. The
		/// int and bool arrive as primitives and are passed through unchanged.
		/// </summary>
		static void n_AddBarCode_Ljava_lang_String_Lcom_synelio_starmicrosdk_StarConstant_BarcodeSymbology_Lcom_synelio_starmicrosdk_StarConstant_BarcodeWidth_IZ (IntPtr jnienv, IntPtr native__this, IntPtr native_text, IntPtr native_type, IntPtr native_width, int heigh, bool hri)
		{
			global::Com.Synelio.Starmicrosdk.StarPrinter __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarPrinter> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			string? text = JNIEnv.GetString (native_text, JniHandleOwnership.DoNotTransfer);
			global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology? type = global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology> (native_type, JniHandleOwnership.DoNotTransfer)!;
			global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth? width = global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth> (native_width, JniHandleOwnership.DoNotTransfer)!;
			__this.AddBarCode (text, type, width, heigh, hri);
		}
#pragma warning restore 0169

		static Delegate? cb_addBeginPage;
#pragma warning disable 0169
		static Delegate GetAddBeginPageHandler ()
		{
			if (cb_addBeginPage == null)
				cb_addBeginPage = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr>) n_AddBeginPage);
			return cb_addBeginPage;
		}

		/// <summary>
		/// Argumentless Java-to-managed handlers like this one, and those for addCut, addEndPage,
		/// addOpenCashDrawer and print, only resolve the peer and call the matching virtual method.
		/// </summary>
		static void n_AddBeginPage (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Starmicrosdk.StarPrinter __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarPrinter> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.AddBeginPage ();
		}
#pragma warning restore 0169

		static Delegate? cb_addCut;
#pragma warning disable 0169
		static Delegate GetAddCutHandler ()
		{
			if (cb_addCut == null)
				cb_addCut = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr>) n_AddCut);
			return cb_addCut;
		}

		static void n_AddCut (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Starmicrosdk.StarPrinter __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarPrinter> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.AddCut ();
		}
#pragma warning restore 0169

		static Delegate? cb_addEndPage;
#pragma warning disable 0169
		static Delegate GetAddEndPageHandler ()
		{
			if (cb_addEndPage == null)
				cb_addEndPage = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr>) n_AddEndPage);
			return cb_addEndPage;
		}

		static void n_AddEndPage (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Starmicrosdk.StarPrinter __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarPrinter> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.AddEndPage ();
		}
#pragma warning restore 0169

		static Delegate? cb_addImage_Landroid_graphics_Bitmap_I;
#pragma warning disable 0169
		static Delegate GetAddImage_Landroid_graphics_Bitmap_IHandler ()
		{
			if (cb_addImage_Landroid_graphics_Bitmap_I == null)
				cb_addImage_Landroid_graphics_Bitmap_I = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr, int>) n_AddImage_Landroid_graphics_Bitmap_I);
			return cb_addImage_Landroid_graphics_Bitmap_I;
		}

		/// <summary>
		/// The Bitmap handle is wrapped as a managed Bitmap peer. The width int is passed straight
		/// through to AddImage.
		/// </summary>
		static void n_AddImage_Landroid_graphics_Bitmap_I (IntPtr jnienv, IntPtr native__this, IntPtr native_data, int width)
		{
			global::Com.Synelio.Starmicrosdk.StarPrinter __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarPrinter> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			global::Android.Graphics.Bitmap? data = global::Java.Lang.Object.GetObject<global::Android.Graphics.Bitmap> (native_data, JniHandleOwnership.DoNotTransfer)!;
			__this.AddImage (data, width);
		}
#pragma warning restore 0169

		static Delegate? cb_addImageWithAlignment_Landroid_graphics_Bitmap_ILcom_synelio_starmicrosdk_StarConstant_AlignmentPosition_;
#pragma warning disable 0169
		static Delegate GetAddImageWithAlignment_Landroid_graphics_Bitmap_ILcom_synelio_starmicrosdk_StarConstant_AlignmentPosition_Handler ()
		{
			if (cb_addImageWithAlignment_Landroid_graphics_Bitmap_ILcom_synelio_starmicrosdk_StarConstant_AlignmentPosition_ == null)
				cb_addImageWithAlignment_Landroid_graphics_Bitmap_ILcom_synelio_starmicrosdk_StarConstant_AlignmentPosition_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr, int, IntPtr>) n_AddImageWithAlignment_Landroid_graphics_Bitmap_ILcom_synelio_starmicrosdk_StarConstant_AlignmentPosition_);
			return cb_addImageWithAlignment_Landroid_graphics_Bitmap_ILcom_synelio_starmicrosdk_StarConstant_AlignmentPosition_;
		}

		/// <summary>
		/// Same as the addImage handler, with an AlignmentPosition object wrapped as a third
		/// argument before AddImageWithAlignment is called.
		/// </summary>
		static void n_AddImageWithAlignment_Landroid_graphics_Bitmap_ILcom_synelio_starmicrosdk_StarConstant_AlignmentPosition_ (IntPtr jnienv, IntPtr native__this, IntPtr native_data, int width, IntPtr native_alignment)
		{
			global::Com.Synelio.Starmicrosdk.StarPrinter __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarPrinter> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			global::Android.Graphics.Bitmap? data = global::Java.Lang.Object.GetObject<global::Android.Graphics.Bitmap> (native_data, JniHandleOwnership.DoNotTransfer)!;
			global::Com.Synelio.Starmicrosdk.StarConstant.AlignmentPosition? alignment = global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.AlignmentPosition> (native_alignment, JniHandleOwnership.DoNotTransfer)!;
			__this.AddImageWithAlignment (data, width, alignment);
		}
#pragma warning restore 0169

		static Delegate? cb_addOpenCashDrawer;
#pragma warning disable 0169
		static Delegate GetAddOpenCashDrawerHandler ()
		{
			if (cb_addOpenCashDrawer == null)
				cb_addOpenCashDrawer = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr>) n_AddOpenCashDrawer);
			return cb_addOpenCashDrawer;
		}

		static void n_AddOpenCashDrawer (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Starmicrosdk.StarPrinter __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarPrinter> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.AddOpenCashDrawer ();
		}
#pragma warning restore 0169

		static Delegate? cb_addText_Ljava_lang_String_I;
#pragma warning disable 0169
		static Delegate GetAddText_Ljava_lang_String_IHandler ()
		{
			if (cb_addText_Ljava_lang_String_I == null)
				cb_addText_Ljava_lang_String_I = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr, int>) n_AddText_Ljava_lang_String_I);
			return cb_addText_Ljava_lang_String_I;
		}

		/// <summary>
		/// The text handle is copied into a .NET string. A null Java string yields null, which the
		/// nullable parameter allows.
		/// </summary>
		static void n_AddText_Ljava_lang_String_I (IntPtr jnienv, IntPtr native__this, IntPtr native_text, int textSize)
		{
			global::Com.Synelio.Starmicrosdk.StarPrinter __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarPrinter> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			string? text = JNIEnv.GetString (native_text, JniHandleOwnership.DoNotTransfer);
			__this.AddText (text, textSize);
		}
#pragma warning restore 0169

		static Delegate? cb_getPrinterCommands;
#pragma warning disable 0169
		static Delegate GetGetPrinterCommandsHandler ()
		{
			if (cb_getPrinterCommands == null)
				cb_getPrinterCommands = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr>) n_GetPrinterCommands);
			return cb_getPrinterCommands;
		}

		/// <summary>
		/// JNIEnv.NewArray copies the managed byte array returned by GetPrinterCommands into a new
		/// Java byte[] and returns its handle.
		/// </summary>
		static IntPtr n_GetPrinterCommands (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Starmicrosdk.StarPrinter __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarPrinter> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			return JNIEnv.NewArray (__this.GetPrinterCommands ());
		}
#pragma warning restore 0169

		static Delegate? cb_getPrinterPortName_Ljava_lang_String_;
#pragma warning disable 0169
		static Delegate GetGetPrinterPortName_Ljava_lang_String_Handler ()
		{
			if (cb_getPrinterPortName_Ljava_lang_String_ == null)
				cb_getPrinterPortName_Ljava_lang_String_ = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr, IntPtr>) n_GetPrinterPortName_Ljava_lang_String_);
			return cb_getPrinterPortName_Ljava_lang_String_;
		}

		/// <summary>
		/// Handler for the one-argument getPrinterPortName overload. It is distinct from the
		/// property's handler because the JNI signatures differ even though the Java name is the
		/// same.
		/// </summary>
		static IntPtr n_GetPrinterPortName_Ljava_lang_String_ (IntPtr jnienv, IntPtr native__this, IntPtr native_port)
		{
			global::Com.Synelio.Starmicrosdk.StarPrinter __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarPrinter> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			string? port = JNIEnv.GetString (native_port, JniHandleOwnership.DoNotTransfer);
			IntPtr __ret = JNIEnv.NewString (__this.GetPrinterPortName (port));
			return __ret;
		}
#pragma warning restore 0169

		static Delegate? cb_hasPaper;
#pragma warning disable 0169
		static Delegate GetHasPaperHandler ()
		{
			if (cb_hasPaper == null)
				cb_hasPaper = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr>) n_HasPaper);
			return cb_hasPaper;
		}

		/// <summary>
		/// hasPaper returns a java.lang.Boolean object, not a primitive boolean, so the handler
		/// returns an object handle built from the managed Boolean peer.
		/// </summary>
		static IntPtr n_HasPaper (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Starmicrosdk.StarPrinter __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarPrinter> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			return JNIEnv.ToLocalJniHandle (__this.HasPaper ());
		}
#pragma warning restore 0169

		static Delegate? cb_print;
#pragma warning disable 0169
		static Delegate GetPrintHandler ()
		{
			if (cb_print == null)
				cb_print = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr>) n_Print);
			return cb_print;
		}

		static void n_Print (IntPtr jnienv, IntPtr native__this)
		{
			global::Com.Synelio.Starmicrosdk.StarPrinter __this = global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarPrinter> (jnienv, native__this, JniHandleOwnership.DoNotTransfer)!;
			__this.Print ();
		}
#pragma warning restore 0169

		/// <summary>
		/// Binds this managed type to the Java class path. It caches the class reference and the
		/// method IDs looked up from the "name.signature" strings used by each member below.
		/// </summary>
		internal static readonly JniPeerMembers _members = new XAPeerMembers ("com/synelio/starmicrosdk/StarPrinter", typeof (StarPrinter));

		/// <summary>
		/// The JNI class handle taken from _members, exposed for code that needs the raw class
		/// reference.
		/// </summary>
		internal static IntPtr class_ref {
			get { return _members.JniPeerType.PeerReference.Handle; }
		}

		public override global::Java.Interop.JniPeerMembers JniPeerMembers {
			get { return _members; }
		}

		/// <summary>
		/// These two members let the runtime compare an instance's type with this declaring type.
		/// That decides whether the Java method is invoked virtually or non-virtually, so a managed
		/// subclass override that calls its base implementation does not loop back into itself.
		/// </summary>
		protected override IntPtr ThresholdClass {
			get { return class_ref; }
		}

		protected override global::System.Type ThresholdType {
			get { return _members.ManagedPeerType; }
		}

		/// <summary>
		/// Used by the runtime to wrap a Java object that already exists; transfer says whether
		/// this wrapper takes over the given reference.
		/// </summary>
		protected StarPrinter (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer) {}

		/// <summary>
		/// Passing IntPtr.Zero to the base constructor defers creating the Java object until the
		/// body runs.
		/// </summary>
		[Register (".ctor", "(Landroid/content/Context;)V", "")]
		public unsafe StarPrinter (global::Android.Content.Context? context)
			: base (IntPtr.Zero, JniHandleOwnership.DoNotTransfer)
		{
			// If a handle is already set, for example because the object is being built on behalf
			// of an existing Java instance, the body returns so a second Java object is not
			// created.
			if (((global::Java.Lang.Object) this).Handle != IntPtr.Zero)
				return;

			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				// A null context becomes a null Java reference instead of failing on the Handle
				// access.
				__args [0] = new JniArgumentValue ((context == null) ? IntPtr.Zero : ((global::Java.Lang.Object) context).Handle);
				// StartCreateInstance creates the Java instance for the runtime type, which may be
				// a managed subclass. SetHandle then takes ownership of the returned local
				// reference. FinishCreateInstance completes construction with the same signature
				// and arguments.
				var __r = _members.InstanceMethods.StartCreateInstance ("(Landroid/content/Context;)V", ((object) this).GetType (), __args);
				SetHandle (__r.Handle, JniHandleOwnership.TransferLocalRef);
				_members.InstanceMethods.FinishCreateInstance ("(Landroid/content/Context;)V", this, __args);
			} finally {
			}
		}

		[Register (".ctor", "(Ljava/lang/String;ILandroid/content/Context;)V", "")]
		public unsafe StarPrinter (string? portName, int timeout, global::Android.Content.Context? context)
			: base (IntPtr.Zero, JniHandleOwnership.DoNotTransfer)
		{
			if (((global::Java.Lang.Object) this).Handle != IntPtr.Zero)
				return;

			// The port name is converted to a Java string before the try block, so the finally
			// clause always has a reference to delete, even when construction throws. The timeout
			// int is passed as is.
			IntPtr native_portName = JNIEnv.NewString (portName);
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [3];
				__args [0] = new JniArgumentValue (native_portName);
				__args [1] = new JniArgumentValue (timeout);
				__args [2] = new JniArgumentValue ((context == null) ? IntPtr.Zero : ((global::Java.Lang.Object) context).Handle);
				var __r = _members.InstanceMethods.StartCreateInstance ("(Ljava/lang/String;ILandroid/content/Context;)V", ((object) this).GetType (), __args);
				SetHandle (__r.Handle, JniHandleOwnership.TransferLocalRef);
				_members.InstanceMethods.FinishCreateInstance ("(Ljava/lang/String;ILandroid/content/Context;)V", this, __args);
			} finally {
				JNIEnv.DeleteLocalRef (native_portName);
			}
		}

		/// <summary>
		/// Reads the zero-argument getPrinterPortName(). TransferLocalRef lets GetString release
		/// the returned Java string after copying it, so nothing leaks per read.
		/// </summary>
		public virtual unsafe string? PrinterPortName {
			[Register ("getPrinterPortName", "()Ljava/lang/String;", "GetGetPrinterPortNameHandler")]
			get {
				const string __id = "getPrinterPortName.()Ljava/lang/String;";
				try {
					var __rm = _members.InstanceMethods.InvokeVirtualObjectMethod (__id, this, null);
					return JNIEnv.GetString (__rm.Handle, JniHandleOwnership.TransferLocalRef);
				} finally {
				}
			}
		}

		/// <summary>
		/// Forwards the barcode text, symbology, width object, the heigh int and the hri flag in
		/// the order the JNI signature lists them.
		/// </summary>
		[Register ("addBarCode", "(Ljava/lang/String;Lcom/synelio/starmicrosdk/StarConstant$BarcodeSymbology;Lcom/synelio/starmicrosdk/StarConstant$BarcodeWidth;IZ)V", "GetAddBarCode_Ljava_lang_String_Lcom_synelio_starmicrosdk_StarConstant_BarcodeSymbology_Lcom_synelio_starmicrosdk_StarConstant_BarcodeWidth_IZHandler")]
		public virtual unsafe void AddBarCode (string? text, global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology? type, global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth? width, int heigh, bool hri)
		{
			const string __id = "addBarCode.(Ljava/lang/String;Lcom/synelio/starmicrosdk/StarConstant$BarcodeSymbology;Lcom/synelio/starmicrosdk/StarConstant$BarcodeWidth;IZ)V";
			// The Java copy of text is a local reference that lives only for this call and is
			// deleted in the finally clause.
			IntPtr native_text = JNIEnv.NewString (text);
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [5];
				__args [0] = new JniArgumentValue (native_text);
				// A null symbology or width object is passed as a Java null, so rejecting it is
				// left to the Java side.
				__args [1] = new JniArgumentValue ((type == null) ? IntPtr.Zero : ((global::Java.Lang.Object) type).Handle);
				__args [2] = new JniArgumentValue ((width == null) ? IntPtr.Zero : ((global::Java.Lang.Object) width).Handle);
				__args [3] = new JniArgumentValue (heigh);
				__args [4] = new JniArgumentValue (hri);
				_members.InstanceMethods.InvokeVirtualVoidMethod (__id, this, __args);
			} finally {
				JNIEnv.DeleteLocalRef (native_text);
			}
		}

		[Register ("addBeginPage", "()V", "GetAddBeginPageHandler")]
		public virtual unsafe void AddBeginPage ()
		{
			const string __id = "addBeginPage.()V";
			try {
				_members.InstanceMethods.InvokeVirtualVoidMethod (__id, this, null);
			} finally {
			}
		}

		[Register ("addCut", "()V", "GetAddCutHandler")]
		public virtual unsafe void AddCut ()
		{
			const string __id = "addCut.()V";
			try {
				_members.InstanceMethods.InvokeVirtualVoidMethod (__id, this, null);
			} finally {
			}
		}

		[Register ("addEndPage", "()V", "GetAddEndPageHandler")]
		public virtual unsafe void AddEndPage ()
		{
			const string __id = "addEndPage.()V";
			try {
				_members.InstanceMethods.InvokeVirtualVoidMethod (__id, this, null);
			} finally {
			}
		}

		/// <summary>
		/// The bitmap is passed by its existing handle, not copied. A null bitmap becomes a Java
		/// null.
		/// </summary>
		[Register ("addImage", "(Landroid/graphics/Bitmap;I)V", "GetAddImage_Landroid_graphics_Bitmap_IHandler")]
		public virtual unsafe void AddImage (global::Android.Graphics.Bitmap? data, int width)
		{
			const string __id = "addImage.(Landroid/graphics/Bitmap;I)V";
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [2];
				__args [0] = new JniArgumentValue ((data == null) ? IntPtr.Zero : ((global::Java.Lang.Object) data).Handle);
				__args [1] = new JniArgumentValue (width);
				_members.InstanceMethods.InvokeVirtualVoidMethod (__id, this, __args);
			} finally {
			}
		}

		/// <summary>
		/// Same as AddImage, plus an AlignmentPosition object in third position; a null alignment
		/// is sent as a Java null.
		/// </summary>
		[Register ("addImageWithAlignment", "(Landroid/graphics/Bitmap;ILcom/synelio/starmicrosdk/StarConstant$AlignmentPosition;)V", "GetAddImageWithAlignment_Landroid_graphics_Bitmap_ILcom_synelio_starmicrosdk_StarConstant_AlignmentPosition_Handler")]
		public virtual unsafe void AddImageWithAlignment (global::Android.Graphics.Bitmap? data, int width, global::Com.Synelio.Starmicrosdk.StarConstant.AlignmentPosition? alignment)
		{
			const string __id = "addImageWithAlignment.(Landroid/graphics/Bitmap;ILcom/synelio/starmicrosdk/StarConstant$AlignmentPosition;)V";
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [3];
				__args [0] = new JniArgumentValue ((data == null) ? IntPtr.Zero : ((global::Java.Lang.Object) data).Handle);
				__args [1] = new JniArgumentValue (width);
				__args [2] = new JniArgumentValue ((alignment == null) ? IntPtr.Zero : ((global::Java.Lang.Object) alignment).Handle);
				_members.InstanceMethods.InvokeVirtualVoidMethod (__id, this, __args);
			} finally {
			}
		}

		/// <summary>
		/// Like the other argumentless Add methods, this makes a single virtual call with no
		/// argument array, so nothing needs releasing afterwards.
		/// </summary>
		[Register ("addOpenCashDrawer", "()V", "GetAddOpenCashDrawerHandler")]
		public virtual unsafe void AddOpenCashDrawer ()
		{
			const string __id = "addOpenCashDrawer.()V";
			try {
				_members.InstanceMethods.InvokeVirtualVoidMethod (__id, this, null);
			} finally {
			}
		}

		/// <summary>
		/// textSize is passed as a plain int. The text is converted to a local Java string that is
		/// released in the finally clause.
		/// </summary>
		[Register ("addText", "(Ljava/lang/String;I)V", "GetAddText_Ljava_lang_String_IHandler")]
		public virtual unsafe void AddText (string? text, int textSize)
		{
			const string __id = "addText.(Ljava/lang/String;I)V";
			IntPtr native_text = JNIEnv.NewString (text);
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [2];
				__args [0] = new JniArgumentValue (native_text);
				__args [1] = new JniArgumentValue (textSize);
				_members.InstanceMethods.InvokeVirtualVoidMethod (__id, this, __args);
			} finally {
				JNIEnv.DeleteLocalRef (native_text);
			}
		}

		/// <summary>
		/// The "()[B" signature means no arguments and a Java byte array result.
		/// </summary>
		[Register ("getPrinterCommands", "()[B", "GetGetPrinterCommandsHandler")]
		public virtual unsafe byte[]? GetPrinterCommands ()
		{
			const string __id = "getPrinterCommands.()[B";
			try {
				var __rm = _members.InstanceMethods.InvokeVirtualObjectMethod (__id, this, null);
				// GetArray copies the Java byte[] into a new managed array and releases the local
				// reference. The cast is needed because GetArray returns an untyped Array.
				return (byte[]?) JNIEnv.GetArray (__rm.Handle, JniHandleOwnership.TransferLocalRef, typeof (byte));
			} finally {
			}
		}

		/// <summary>
		/// Overload of the PrinterPortName getter that takes a port string. The two are told apart
		/// only by JNI signature, and each has its own __id key and handler.
		/// </summary>
		[Register ("getPrinterPortName", "(Ljava/lang/String;)Ljava/lang/String;", "GetGetPrinterPortName_Ljava_lang_String_Handler")]
		public virtual unsafe string? GetPrinterPortName (string? port)
		{
			const string __id = "getPrinterPortName.(Ljava/lang/String;)Ljava/lang/String;";
			// The port string is created before the try block so the finally clause can always
			// delete it, whether or not the Java call throws.
			IntPtr native_port = JNIEnv.NewString (port);
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				__args [0] = new JniArgumentValue (native_port);
				var __rm = _members.InstanceMethods.InvokeVirtualObjectMethod (__id, this, __args);
				return JNIEnv.GetString (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			} finally {
				JNIEnv.DeleteLocalRef (native_port);
			}
		}

		[Register ("hasPaper", "()Ljava/lang/Boolean;", "GetHasPaperHandler")]
		public virtual unsafe global::Java.Lang.Boolean? HasPaper ()
		{
			const string __id = "hasPaper.()Ljava/lang/Boolean;";
			try {
				var __rm = _members.InstanceMethods.InvokeVirtualObjectMethod (__id, this, null);
				// Returns the Java Boolean object as a managed peer and takes over its local
				// reference. Because it is an object, not a primitive, the result is nullable and
				// callers need to check before reading its value.
				return global::Java.Lang.Object.GetObject<global::Java.Lang.Boolean> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			} finally {
			}
		}

		/// <summary>
		/// Invokes the Java print() method with no arguments; any failure there surfaces as a Java
		/// exception thrown through the JNI call.
		/// </summary>
		[Register ("print", "()V", "GetPrintHandler")]
		public virtual unsafe void Print ()
		{
			const string __id = "print.()V";
			try {
				_members.InstanceMethods.InvokeVirtualVoidMethod (__id, this, null);
			} finally {
			}
		}
	}
}
