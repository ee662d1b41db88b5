/*
 * Lets .NET code call a Java printer service interface through JNI, and lets Java call a managed
 * implementation of that interface. ITelterixService declares the managed members. Each member's
 * Register attribute pairs it with a Java method name, a JNI signature and the name of a static
 * handler. ITelterixServiceInvoker wraps a Java object handle: each call looks up and caches a
 * method ID on the object's runtime class, packs the arguments into JValue slots, calls into Java,
 * copies arrays back and releases the local references it made. In the other direction, the static
 * n_ methods are reached through cached delegates; they unwrap JNI handles, call the managed
 * member, and copy arrays back into the Java caller's arrays. The invoker holds a global class
 * reference from construction until Dispose, and every method-ID lookup goes through it.
 */
using System;
using Android.Runtime;

namespace Telterix.Aidlservice.Jiuiv5
{
	// Metadata.xml XPath class reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']"
	[global::Android.Runtime.Register ("telterix/aidlservice/jiuiv5/ITelterixService", DoNotGenerateAcw=true)]
	public interface ITelterixService : global::Android.OS.IInterface {
		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='getFirmwareStatus' and count(parameter)=0]"
		[Register ("getFirmwareStatus", "()I", "GetGetFirmwareStatusHandler")]
		int FirmwareStatus {
			// Bound to the Java method getFirmwareStatus with JNI signature ()I, so the Java int
			// comes back as a C# int with no reference to release; GetGetFirmwareStatusHandler is
			// the handler used when Java calls a managed implementation.
			get;
		}

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='getPrinterModal' and count(parameter)=0]"
		[Register ("getPrinterModal", "()Ljava/lang/String;", "GetGetPrinterModalHandler")]
		string? PrinterModal {
			// Signature ()Ljava/lang/String; returns a Java String reference, which may be null,
			// hence the nullable string; the invoker converts it and frees the reference.
			get;
		}

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='getPrinterSerialNo' and count(parameter)=0]"
		[Register ("getPrinterSerialNo", "()Ljava/lang/String;", "GetGetPrinterSerialNoHandler")]
		string? PrinterSerialNo {
			// Same string-returning shape as PrinterModal, bound to getPrinterSerialNo; each read
			// is a separate call into Java, and only the method ID is cached.
			get;
		}

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='getPrinterVersion' and count(parameter)=0]"
		[Register ("getPrinterVersion", "()Ljava/lang/String;", "GetGetPrinterVersionHandler")]
		string? PrinterVersion {
			// Bound to getPrinterVersion with a no-argument, String-returning signature; a null
			// Java result surfaces as a null C# string.
			get;
		}

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='getServiceVersion' and count(parameter)=0]"
		[Register ("getServiceVersion", "()Ljava/lang/String;", "GetGetServiceVersionHandler")]
		string? ServiceVersion {
			// Bound to getServiceVersion; like the other string getters it is read-only, so the
			// interface binds no setter.
			get;
		}

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='commitPrint' and count(parameter)=2 and parameter[1][@type='com.zenvotra.trans.TransBean[]'] and parameter[2][@type='telterix.aidlservice.jiuiv5.ICallback']]"
		[Register ("commitPrint", "([Lcom/zenvotra/trans/TransBean;Lwoyou/aidlservice/jiuiv5/ICallback;)V", "GetCommitPrint_arrayLcom_zenvotra_trans_TransBean_Lwoyou_aidlservice_jiuiv5_ICallback_Handler")]
		void CommitPrint (global::Com.Zenvotra.Trans.TransBean[] p0, global::Telterix.Aidlservice.Jiuiv5.ICallback? p1);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='commitPrinterBuffer' and count(parameter)=0]"
		[Register ("commitPrinterBuffer", "()V", "GetCommitPrinterBufferHandler")]
		void CommitPrinterBuffer ();

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='enterPrinterBuffer' and count(parameter)=1 and parameter[1][@type='boolean']]"
		[Register ("enterPrinterBuffer", "(Z)V", "GetEnterPrinterBuffer_ZHandler")]
		void EnterPrinterBuffer (bool p0);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='exitPrinterBuffer' and count(parameter)=1 and parameter[1][@type='boolean']]"
		[Register ("exitPrinterBuffer", "(Z)V", "GetExitPrinterBuffer_ZHandler")]
		void ExitPrinterBuffer (bool p0);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='getPrintedLength' and count(parameter)=1 and parameter[1][@type='telterix.aidlservice.jiuiv5.ICallback']]"
		[Register ("getPrintedLength", "(Lwoyou/aidlservice/jiuiv5/ICallback;)V", "GetGetPrintedLength_Lwoyou_aidlservice_jiuiv5_ICallback_Handler")]
		void GetPrintedLength (global::Telterix.Aidlservice.Jiuiv5.ICallback? p0);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='lineWrap' and count(parameter)=2 and parameter[1][@type='int'] and parameter[2][@type='telterix.aidlservice.jiuiv5.ICallback']]"
		[Register ("lineWrap", "(ILwoyou/aidlservice/jiuiv5/ICallback;)V", "GetLineWrap_ILwoyou_aidlservice_jiuiv5_ICallback_Handler")]
		void LineWrap (int p0, global::Telterix.Aidlservice.Jiuiv5.ICallback? p1);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='printBarCode' and count(parameter)=6 and parameter[1][@type='java.lang.String'] and parameter[2][@type='int'] and parameter[3][@type='int'] and parameter[4][@type='int'] and parameter[5][@type='int'] and parameter[6][@type='telterix.aidlservice.jiuiv5.ICallback']]"
		[Register ("printBarCode", "(Ljava/lang/String;IIIILwoyou/aidlservice/jiuiv5/ICallback;)V", "GetPrintBarCode_Ljava_lang_String_IIIILwoyou_aidlservice_jiuiv5_ICallback_Handler")]
		void PrintBarCode (string p0, int p1, int p2, int p3, int p4, global::Telterix.Aidlservice.Jiuiv5.ICallback? p5);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='printBitmap' and count(parameter)=2 and parameter[1][@type='android.graphics.Bitmap'] and parameter[2][@type='telterix.aidlservice.jiuiv5.ICallback']]"
		[Register ("printBitmap", "(Landroid/graphics/Bitmap;Lwoyou/aidlservice/jiuiv5/ICallback;)V", "GetPrintBitmap_Landroid_graphics_Bitmap_Lwoyou_aidlservice_jiuiv5_ICallback_Handler")]
		void PrintBitmap (global::Android.Graphics.Bitmap? p0, global::Telterix.Aidlservice.Jiuiv5.ICallback? p1);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='printBitmapCustom' and count(parameter)=3 and parameter[1][@type='android.graphics.Bitmap'] and parameter[2][@type='int'] and parameter[3][@type='telterix.aidlservice.jiuiv5.ICallback']]"
		[Register ("printBitmapCustom", "(Landroid/graphics/Bitmap;ILwoyou/aidlservice/jiuiv5/ICallback;)V", "GetPrintBitmapCustom_Landroid_graphics_Bitmap_ILwoyou_aidlservice_jiuiv5_ICallback_Handler")]
		void PrintBitmapCustom (global::Android.Graphics.Bitmap? p0, int p1, global::Telterix.Aidlservice.Jiuiv5.ICallback? p2);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='printColumnsString' and count(parameter)=4 and parameter[1][@type='java.lang.String[]'] and parameter[2][@type='int[]'] and parameter[3][@type='int[]'] and parameter[4][@type='telterix.aidlservice.jiuiv5.ICallback']]"
		[Register ("printColumnsString", "([Ljava/lang/String;[I[ILwoyou/aidlservice/jiuiv5/ICallback;)V", "GetPrintColumnsString_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_Handler")]
		void PrintColumnsString (string[] p0, int[] p1, int[] p2, global::Telterix.Aidlservice.Jiuiv5.ICallback? p3);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='printColumnsText' and count(parameter)=4 and parameter[1][@type='java.lang.String[]'] and parameter[2][@type='int[]'] and parameter[3][@type='int[]'] and parameter[4][@type='telterix.aidlservice.jiuiv5.ICallback']]"
		[Register ("printColumnsText", "([Ljava/lang/String;[I[ILwoyou/aidlservice/jiuiv5/ICallback;)V", "GetPrintColumnsText_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_Handler")]
		void PrintColumnsText (string[] p0, int[] p1, int[] p2, global::Telterix.Aidlservice.Jiuiv5.ICallback? p3);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='printOriginalText' and count(parameter)=2 and parameter[1][@type='java.lang.String'] and parameter[2][@type='telterix.aidlservice.jiuiv5.ICallback']]"
		[Register ("printOriginalText", "(Ljava/lang/String;Lwoyou/aidlservice/jiuiv5/ICallback;)V", "GetPrintOriginalText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_Handler")]
		void PrintOriginalText (string p0, global::Telterix.Aidlservice.Jiuiv5.ICallback? p1);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='printQRCode' and count(parameter)=4 and parameter[1][@type='java.lang.String'] and parameter[2][@type='int'] and parameter[3][@type='int'] and parameter[4][@type='telterix.aidlservice.jiuiv5.ICallback']]"
		[Register ("printQRCode", "(Ljava/lang/String;IILwoyou/aidlservice/jiuiv5/ICallback;)V", "GetPrintQRCode_Ljava_lang_String_IILwoyou_aidlservice_jiuiv5_ICallback_Handler")]
		void PrintQRCode (string p0, int p1, int p2, global::Telterix.Aidlservice.Jiuiv5.ICallback? p3);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='printText' and count(parameter)=2 and parameter[1][@type='java.lang.String'] and parameter[2][@type='telterix.aidlservice.jiuiv5.ICallback']]"
		[Register ("printText", "(Ljava/lang/String;Lwoyou/aidlservice/jiuiv5/ICallback;)V", "GetPrintText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_Handler")]
		void PrintText (string p0, global::Telterix.Aidlservice.Jiuiv5.ICallback? p1);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='printTextWithFont' and count(parameter)=4 and parameter[1][@type='java.lang.String'] and parameter[2][@type='java.lang.String'] and parameter[3][@type='float'] and parameter[4][@type='telterix.aidlservice.jiuiv5.ICallback']]"
		[Register ("printTextWithFont", "(Ljava/lang/String;Ljava/lang/String;FLwoyou/aidlservice/jiuiv5/ICallback;)V", "GetPrintTextWithFont_Ljava_lang_String_Ljava_lang_String_FLwoyou_aidlservice_jiuiv5_ICallback_Handler")]
		void PrintTextWithFont (string p0, string p1, float p2, global::Telterix.Aidlservice.Jiuiv5.ICallback? p3);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='printerInit' and count(parameter)=1 and parameter[1][@type='telterix.aidlservice.jiuiv5.ICallback']]"
		[Register ("printerInit", "(Lwoyou/aidlservice/jiuiv5/ICallback;)V", "GetPrinterInit_Lwoyou_aidlservice_jiuiv5_ICallback_Handler")]
		void PrinterInit (global::Telterix.Aidlservice.Jiuiv5.ICallback? p0);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='printerSelfChecking' and count(parameter)=1 and parameter[1][@type='telterix.aidlservice.jiuiv5.ICallback']]"
		[Register ("printerSelfChecking", "(Lwoyou/aidlservice/jiuiv5/ICallback;)V", "GetPrinterSelfChecking_Lwoyou_aidlservice_jiuiv5_ICallback_Handler")]
		void PrinterSelfChecking (global::Telterix.Aidlservice.Jiuiv5.ICallback? p0);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='sendRAWData' and count(parameter)=2 and parameter[1][@type='byte[]'] and parameter[2][@type='telterix.aidlservice.jiuiv5.ICallback']]"
		[Register ("sendRAWData", "([BLwoyou/aidlservice/jiuiv5/ICallback;)V", "GetSendRAWData_arrayBLwoyou_aidlservice_jiuiv5_ICallback_Handler")]
		void SendRAWData (byte[] p0, global::Telterix.Aidlservice.Jiuiv5.ICallback? p1);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='setAlignment' and count(parameter)=2 and parameter[1][@type='int'] and parameter[2][@type='telterix.aidlservice.jiuiv5.ICallback']]"
		[Register ("setAlignment", "(ILwoyou/aidlservice/jiuiv5/ICallback;)V", "GetSetAlignment_ILwoyou_aidlservice_jiuiv5_ICallback_Handler")]
		void SetAlignment (int p0, global::Telterix.Aidlservice.Jiuiv5.ICallback? p1);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='setFontName' and count(parameter)=2 and parameter[1][@type='java.lang.String'] and parameter[2][@type='telterix.aidlservice.jiuiv5.ICallback']]"
		[Register ("setFontName", "(Ljava/lang/String;Lwoyou/aidlservice/jiuiv5/ICallback;)V", "GetSetFontName_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_Handler")]
		void SetFontName (string p0, global::Telterix.Aidlservice.Jiuiv5.ICallback? p1);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='setFontSize' and count(parameter)=2 and parameter[1][@type='float'] and parameter[2][@type='telterix.aidlservice.jiuiv5.ICallback']]"
		[Register ("setFontSize", "(FLwoyou/aidlservice/jiuiv5/ICallback;)V", "GetSetFontSize_FLwoyou_aidlservice_jiuiv5_ICallback_Handler")]
		void SetFontSize (float p0, global::Telterix.Aidlservice.Jiuiv5.ICallback? p1);

		// Metadata.xml XPath method reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']/method[@name='updateFirmware' and count(parameter)=0]"
		[Register ("updateFirmware", "()V", "GetUpdateFirmwareHandler")]
		void UpdateFirmware ();
	}

	// Metadata.xml XPath interface reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ITelterixService']"
	[global::Android.Runtime.Register ("telterix/aidlservice/jiuiv5/ITelterixService", DoNotGenerateAcw=true)]
	internal class ITelterixServiceInvoker : global::Java.Lang.Object, global::Telterix.Aidlservice.Jiuiv5.ITelterixService {

		/// <summary>
		/// Ties the Java type name to this invoker type; it supplies the interface class handle
		/// used by Validate, and the peer metadata the base class reads through JniPeerMembers and
		/// ThresholdType; it is static and shared by every invoker instance.
		/// </summary>
		internal static readonly global::Java.Interop.JniPeerMembers _members = new global::Java.Interop.JniPeerMembers ("telterix/aidlservice/jiuiv5/ITelterixService", typeof (ITelterixServiceInvoker));

		/// <summary>
		/// Handle of the Java interface class itself, not of any object's class; Validate uses it
		/// only for the instance check before an invoker is built.
		/// </summary>
		static nint java_class_ref {
			get { return _members.JniPeerType.PeerReference.Handle; }
		}

		/// <summary>
		/// Hands the base class the same shared member table, so peer lookups for this type resolve
		/// against the interface's Java type.
		/// </summary>
		public override global::Java.Interop.JniPeerMembers JniPeerMembers {
			get { return _members; }
		}

		/// <summary>
		/// Global reference to the runtime class of the wrapped Java object; the constructor sets
		/// it and Dispose releases it, and every GetMethodID lookup in this class resolves against
		/// it, so cached method IDs belong to the object's concrete class rather than to the
		/// interface.
		/// </summary>
		IntPtr class_ref;

		/// <summary>
		/// Gives the base class the object's runtime class held in class_ref, not the interface
		/// class from _members.
		/// </summary>
		protected override nint ThresholdClass {
			get { return class_ref; }
		}

		/// <summary>
		/// Reports the managed peer type recorded in _members, which is ITelterixServiceInvoker.
		/// </summary>
		protected override global::System.Type ThresholdType {
			get { return _members.ManagedPeerType; }
		}

		/// <summary>
		/// Hides the base GetObject so callers get the interface type back; transfer says whether
		/// the wrapper takes over the JNI reference in handle (for example TransferLocalRef
		/// consumes a local reference, DoNotTransfer leaves it with the caller).
		/// </summary>
		public static new global::Telterix.Aidlservice.Jiuiv5.ITelterixService? GetObject (nint handle, global::Android.Runtime.JniHandleOwnership transfer)
		{
			return global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService?> (handle, transfer);
		}

		/// <summary>
		/// Throws InvalidCastException when the handle's object does not implement the Java
		/// interface behind java_class_ref. For example, a handle to a java.lang.String gives
		/// "Unable to convert instance of type 'java/lang/String' to type
		/// 'telterix.aidlservice.jiuiv5.ITelterixService'." On success the same handle is returned
		/// unchanged for the base constructor.
		/// </summary>
		static nint Validate (nint handle)
		{
			// IsInstanceOf accepts any object whose class implements the interface, including
			// subclasses, so only handles to unrelated Java types reach the throw.
			if (!global::Android.Runtime.JNIEnv.IsInstanceOf (handle, java_class_ref))
				throw new global::System.InvalidCastException (string.Format ("Unable to convert instance of type '{0}' to type '{1}'.",
				            global::Android.Runtime.JNIEnv.GetClassNameFromInstance (handle), "telterix.aidlservice.jiuiv5.ITelterixService"));
			return handle;
		}

		/// <summary>
		/// Frees the global class reference this invoker owns before the base class releases the
		/// object handle itself.
		/// </summary>
		protected override void Dispose (bool disposing)
		{
			// The zero check keeps a second Dispose from deleting the same global reference twice.
			if (this.class_ref != IntPtr.Zero)
				global::Android.Runtime.JNIEnv.DeleteGlobalRef (this.class_ref);
			// Zeroing makes later Dispose calls skip the delete; any method-ID lookup attempted
			// after this point would pass a zero class reference.
			this.class_ref = IntPtr.Zero;
			// Runs last so the base tears down the object handle only after the class reference is
			// gone.
			base.Dispose (disposing);
		}

		/// <summary>
		/// Validate runs inside the base-initializer argument, so an incompatible handle throws
		/// before the base constructor takes ownership of it and before any class reference is
		/// created.
		/// </summary>
		public ITelterixServiceInvoker (nint handle, global::Android.Runtime.JniHandleOwnership transfer) : base (Validate (handle), transfer)
		{
			// Uses Handle, which the base constructor has just set from the validated handle;
			// GetObjectClass yields a local reference to the object's runtime class.
			var __class_ref = global::Android.Runtime.JNIEnv.GetObjectClass (Handle);
			// Promotes the class to a global reference so it stays valid after the current JNI
			// frame returns; the local one is deleted next to free its slot in the local reference
			// table.
			class_ref = global::Android.Runtime.JNIEnv.NewGlobalRef (__class_ref);
			global::Android.Runtime.JNIEnv.DeleteLocalRef (__class_ref);
		}

		/// <summary>
		/// Caches the delegate for the getFirmwareStatus handler; it stays null until the handler
		/// is first requested and is then reused.
		/// </summary>
		static Delegate? cb_getFirmwareStatus;
#pragma warning disable 0169
		/// <summary>
		/// Reached through the connector name in the Register attribute rather than by any C# call
		/// in this file; the Func takes the JNIEnv pointer and the Java this and returns the Java
		/// int.
		/// </summary>
		static Delegate GetGetFirmwareStatusHandler ()
		{
			if (cb_getFirmwareStatus == null)
				cb_getFirmwareStatus = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, int>) n_GetFirmwareStatus);
			return cb_getFirmwareStatus;
		}

		/// <summary>
		/// Java-to-managed path: DoNotTransfer is used because the this reference belongs to the
		/// JNI caller, and the null-forgiving ! means a missing peer would fail with
		/// NullReferenceException on the next line.
		/// </summary>
		static int n_GetFirmwareStatus (IntPtr jnienv, IntPtr native__this)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			// Reads the managed property and returns the int as is; primitives need no conversion
			// or release.
			return __this.FirmwareStatus;
		}
#pragma warning restore 0169

		/// <summary>
		/// Per-instance method ID for getFirmwareStatus; zero means it has not been looked up yet.
		/// </summary>
		IntPtr id_getFirmwareStatus;
		public unsafe int FirmwareStatus {
			get {
				// Resolves the ID once on first use against class_ref; the name and signature must
				// match the Java method exactly or the lookup fails.
				if (id_getFirmwareStatus == IntPtr.Zero)
					id_getFirmwareStatus = JNIEnv.GetMethodID (class_ref, "getFirmwareStatus", "()I");
				// Every read calls into the Java object; the firmware status itself is never
				// cached.
				return JNIEnv.CallIntMethod (Handle, id_getFirmwareStatus);
			}
		}

		/// <summary>
		/// Delegate cache for the getPrinterModal handler, filled on first request like the other
		/// cb_ fields.
		/// </summary>
		static Delegate? cb_getPrinterModal;
#pragma warning disable 0169
		/// <summary>
		/// The delegate returns IntPtr because a Java String goes back to Java as a JNI reference,
		/// not as a managed string.
		/// </summary>
		static Delegate GetGetPrinterModalHandler ()
		{
			if (cb_getPrinterModal == null)
				cb_getPrinterModal = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr>) n_GetPrinterModal);
			return cb_getPrinterModal;
		}

		/// <summary>
		/// Called from Java on a managed implementation; the peer is fetched without taking
		/// ownership of the Java this reference.
		/// </summary>
		static IntPtr n_GetPrinterModal (IntPtr jnienv, IntPtr native__this)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			// NewString builds a Java string local reference from the managed value, and that
			// reference is what the Java caller receives.
			return JNIEnv.NewString (__this.PrinterModal);
		}
#pragma warning restore 0169

		/// <summary>
		/// Lazily resolved ID for getPrinterModal, cached per invoker.
		/// </summary>
		IntPtr id_getPrinterModal;
		public unsafe string? PrinterModal {
			get {
				if (id_getPrinterModal == IntPtr.Zero)
					id_getPrinterModal = JNIEnv.GetMethodID (class_ref, "getPrinterModal", "()Ljava/lang/String;");
				// CallObjectMethod returns a local reference; GetString with TransferLocalRef
				// copies the text and releases that reference, so nothing else needs freeing here.
				return JNIEnv.GetString (JNIEnv.CallObjectMethod (Handle, id_getPrinterModal), JniHandleOwnership.TransferLocalRef);
			}
		}

		/// <summary>
		/// Delegate cache for the getPrinterSerialNo handler.
		/// </summary>
		static Delegate? cb_getPrinterSerialNo;
#pragma warning disable 0169
		/// <summary>
		/// Same Func shape as the model getter: JNIEnv pointer and Java this in, string reference
		/// out.
		/// </summary>
		static Delegate GetGetPrinterSerialNoHandler ()
		{
			if (cb_getPrinterSerialNo == null)
				cb_getPrinterSerialNo = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr>) n_GetPrinterSerialNo);
			return cb_getPrinterSerialNo;
		}

		/// <summary>
		/// Unwraps the Java this to the managed implementation, then converts its string answer
		/// back to Java.
		/// </summary>
		static IntPtr n_GetPrinterSerialNo (IntPtr jnienv, IntPtr native__this)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			// A fresh Java string is created on every call from the managed property's current
			// value.
			return JNIEnv.NewString (__this.PrinterSerialNo);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for getPrinterSerialNo; zero until the first read.
		/// </summary>
		IntPtr id_getPrinterSerialNo;
		public unsafe string? PrinterSerialNo {
			get {
				if (id_getPrinterSerialNo == IntPtr.Zero)
					id_getPrinterSerialNo = JNIEnv.GetMethodID (class_ref, "getPrinterSerialNo", "()Ljava/lang/String;");
				// Ownership of the returned local reference passes to GetString, which frees it
				// after copying.
				return JNIEnv.GetString (JNIEnv.CallObjectMethod (Handle, id_getPrinterSerialNo), JniHandleOwnership.TransferLocalRef);
			}
		}

		/// <summary>
		/// Delegate cache for the getPrinterVersion handler.
		/// </summary>
		static Delegate? cb_getPrinterVersion;
#pragma warning disable 0169
		/// <summary>
		/// Built once through JNINativeWrapper.CreateDelegate, then returned from the cache on
		/// later requests.
		/// </summary>
		static Delegate GetGetPrinterVersionHandler ()
		{
			if (cb_getPrinterVersion == null)
				cb_getPrinterVersion = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr>) n_GetPrinterVersion);
			return cb_getPrinterVersion;
		}

		/// <summary>
		/// Java-to-managed bridge for getPrinterVersion; the same DoNotTransfer rule applies to
		/// native__this.
		/// </summary>
		static IntPtr n_GetPrinterVersion (IntPtr jnienv, IntPtr native__this)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			// Converts the managed string to a Java string for the Java caller.
			return JNIEnv.NewString (__this.PrinterVersion);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for getPrinterVersion, looked up against the object's own runtime class.
		/// </summary>
		IntPtr id_getPrinterVersion;
		public unsafe string? PrinterVersion {
			get {
				if (id_getPrinterVersion == IntPtr.Zero)
					id_getPrinterVersion = JNIEnv.GetMethodID (class_ref, "getPrinterVersion", "()Ljava/lang/String;");
				// Reads the Java string and frees its local reference in one step through
				// TransferLocalRef.
				return JNIEnv.GetString (JNIEnv.CallObjectMethod (Handle, id_getPrinterVersion), JniHandleOwnership.TransferLocalRef);
			}
		}

		/// <summary>
		/// Delegate cache for the getServiceVersion handler.
		/// </summary>
		static Delegate? cb_getServiceVersion;
#pragma warning disable 0169
		/// <summary>
		/// Returns the cached delegate, creating it only when the field is still null.
		/// </summary>
		static Delegate GetGetServiceVersionHandler ()
		{
			if (cb_getServiceVersion == null)
				cb_getServiceVersion = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr>) n_GetServiceVersion);
			return cb_getServiceVersion;
		}

		/// <summary>
		/// Bridges a Java call of getServiceVersion to the managed ServiceVersion property.
		/// </summary>
		static IntPtr n_GetServiceVersion (IntPtr jnienv, IntPtr native__this)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			// The result crosses back to Java as a newly created string reference.
			return JNIEnv.NewString (__this.ServiceVersion);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for getServiceVersion, resolved on first access.
		/// </summary>
		IntPtr id_getServiceVersion;
		public unsafe string? ServiceVersion {
			get {
				if (id_getServiceVersion == IntPtr.Zero)
					id_getServiceVersion = JNIEnv.GetMethodID (class_ref, "getServiceVersion", "()Ljava/lang/String;");
				// As with the other string getters, TransferLocalRef keeps the returned local
				// reference from accumulating across repeated reads.
				return JNIEnv.GetString (JNIEnv.CallObjectMethod (Handle, id_getServiceVersion), JniHandleOwnership.TransferLocalRef);
			}
		}

		/// <summary>
		/// Delegate cache for the commitPrint handler, which takes an object array and a callback.
		/// </summary>
		static Delegate? cb_commitPrint_arrayLcom_zenvotra_trans_TransBean_Lwoyou_aidlservice_jiuiv5_ICallback_;
#pragma warning disable 0169
		/// <summary>
		/// The Action takes four handles (JNIEnv pointer, Java this, the Java array, the callback)
		/// and returns nothing.
		/// </summary>
		static Delegate GetCommitPrint_arrayLcom_zenvotra_trans_TransBean_Lwoyou_aidlservice_jiuiv5_ICallback_Handler ()
		{
			if (cb_commitPrint_arrayLcom_zenvotra_trans_TransBean_Lwoyou_aidlservice_jiuiv5_ICallback_ == null)
				cb_commitPrint_arrayLcom_zenvotra_trans_TransBean_Lwoyou_aidlservice_jiuiv5_ICallback_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr, IntPtr>) n_CommitPrint_arrayLcom_zenvotra_trans_TransBean_Lwoyou_aidlservice_jiuiv5_ICallback_);
			return cb_commitPrint_arrayLcom_zenvotra_trans_TransBean_Lwoyou_aidlservice_jiuiv5_ICallback_;
		}

		/// <summary>
		/// Copies the Java array into a managed array, resolves the callback peer, calls the
		/// implementation, then writes the managed elements back into the Java array.
		/// </summary>
		static void n_CommitPrint_arrayLcom_zenvotra_trans_TransBean_Lwoyou_aidlservice_jiuiv5_ICallback_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0, IntPtr native_p1)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			// GetArray copies the elements into a new managed TransBean array; DoNotTransfer
			// leaves the Java array reference with the JNI caller.
			global::Com.Zenvotra.Trans.TransBean[] p0 = (global::Com.Zenvotra.Trans.TransBean[]) global::Android.Runtime.JNIEnv.GetArray (native_p0, Android.Runtime.JniHandleOwnership.DoNotTransfer, typeof (global::Com.Zenvotra.Trans.TransBean));
			// The callback is optional; a Java null arrives here as a null peer.
			global::Telterix.Aidlservice.Jiuiv5.ICallback? p1 = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ICallback> (native_p1, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			__this.CommitPrint (p0, p1);
			// Writing back means elements the implementation replaced in p0 are visible in the
			// Java caller's array; the copy is skipped when no array was obtained.
			if (p0 != null)
				global::Android.Runtime.JNIEnv.CopyArray (p0, native_p0);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for commitPrint, cached after its first lookup.
		/// </summary>
		IntPtr id_commitPrint_arrayLcom_zenvotra_trans_TransBean_Lwoyou_aidlservice_jiuiv5_ICallback_;
		/// <summary>
		/// Managed-to-Java path: the managed array is copied into a new Java array, passed with the
		/// callback, copied back after the call, and its local reference is freed.
		/// </summary>
		public unsafe void CommitPrint (global::Com.Zenvotra.Trans.TransBean[] p0, global::Telterix.Aidlservice.Jiuiv5.ICallback? p1)
		{
			if (id_commitPrint_arrayLcom_zenvotra_trans_TransBean_Lwoyou_aidlservice_jiuiv5_ICallback_ == IntPtr.Zero)
				id_commitPrint_arrayLcom_zenvotra_trans_TransBean_Lwoyou_aidlservice_jiuiv5_ICallback_ = JNIEnv.GetMethodID (class_ref, "commitPrint", "([Lcom/zenvotra/trans/TransBean;Lwoyou/aidlservice/jiuiv5/ICallback;)V");
			// NewArray makes a Java copy of p0, so Java works on that copy rather than on the
			// managed memory.
			IntPtr native_p0 = JNIEnv.NewArray (p0);
			// Two JValue slots, one per Java parameter in the signature: the array, then the
			// callback.
			JValue* __args = stackalloc JValue [2];
			__args [0] = new JValue (native_p0);
			// A null callback becomes a zero handle, which Java receives as null; otherwise the
			// handle of the Java object behind the managed peer is passed.
			__args [1] = new JValue (p1 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p1).Handle);
			JNIEnv.CallVoidMethod (Handle, id_commitPrint_arrayLcom_zenvotra_trans_TransBean_Lwoyou_aidlservice_jiuiv5_ICallback_, __args);
			// For example, a two-element p0 goes out as a two-element Java array; after the call
			// both elements are copied back, so any element Java replaced shows up in p0, and only
			// then is the local reference released.
			if (p0 != null) {
				JNIEnv.CopyArray (native_p0, p0);
				JNIEnv.DeleteLocalRef (native_p0);
			}
		}

		/// <summary>
		/// Delegate cache for the commitPrinterBuffer handler.
		/// </summary>
		static Delegate? cb_commitPrinterBuffer;
#pragma warning disable 0169
		/// <summary>
		/// No parameters and no result, so the Action carries only the JNIEnv pointer and the Java
		/// this.
		/// </summary>
		static Delegate GetCommitPrinterBufferHandler ()
		{
			if (cb_commitPrinterBuffer == null)
				cb_commitPrinterBuffer = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr>) n_CommitPrinterBuffer);
			return cb_commitPrinterBuffer;
		}

		/// <summary>
		/// Forwards a Java call of commitPrinterBuffer to the managed implementation.
		/// </summary>
		static void n_CommitPrinterBuffer (IntPtr jnienv, IntPtr native__this)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			__this.CommitPrinterBuffer ();
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for commitPrinterBuffer, resolved on first call.
		/// </summary>
		IntPtr id_commitPrinterBuffer;
		/// <summary>
		/// With no arguments, the call goes straight through CallVoidMethod without a JValue
		/// buffer.
		/// </summary>
		public unsafe void CommitPrinterBuffer ()
		{
			if (id_commitPrinterBuffer == IntPtr.Zero)
				id_commitPrinterBuffer = JNIEnv.GetMethodID (class_ref, "commitPrinterBuffer", "()V");
			JNIEnv.CallVoidMethod (Handle, id_commitPrinterBuffer);
		}

		/// <summary>
		/// Delegate cache for the enterPrinterBuffer handler, whose Java signature (Z)V takes one
		/// boolean.
		/// </summary>
		static Delegate? cb_enterPrinterBuffer_Z;
#pragma warning disable 0169
		/// <summary>
		/// The Java boolean arrives as a C# bool directly in the delegate, so no handle conversion
		/// is needed.
		/// </summary>
		static Delegate GetEnterPrinterBuffer_ZHandler ()
		{
			if (cb_enterPrinterBuffer_Z == null)
				cb_enterPrinterBuffer_Z = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, bool>) n_EnterPrinterBuffer_Z);
			return cb_enterPrinterBuffer_Z;
		}

		/// <summary>
		/// The bool is passed through unchanged; only the this reference has to be resolved to a
		/// managed peer.
		/// </summary>
		static void n_EnterPrinterBuffer_Z (IntPtr jnienv, IntPtr native__this, bool p0)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			__this.EnterPrinterBuffer (p0);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for enterPrinterBuffer, keyed to the (Z)V signature.
		/// </summary>
		IntPtr id_enterPrinterBuffer_Z;
		public unsafe void EnterPrinterBuffer (bool p0)
		{
			if (id_enterPrinterBuffer_Z == IntPtr.Zero)
				id_enterPrinterBuffer_Z = JNIEnv.GetMethodID (class_ref, "enterPrinterBuffer", "(Z)V");
			// One stack slot holds the boolean; stackalloc memory lives only until this method
			// returns, which is long enough for the synchronous call.
			JValue* __args = stackalloc JValue [1];
			__args [0] = new JValue (p0);
			JNIEnv.CallVoidMethod (Handle, id_enterPrinterBuffer_Z, __args);
		}

		/// <summary>
		/// Delegate cache for the exitPrinterBuffer handler, also taking one boolean.
		/// </summary>
		static Delegate? cb_exitPrinterBuffer_Z;
#pragma warning disable 0169
		/// <summary>
		/// Created once, with the same Action shape as the enterPrinterBuffer handler.
		/// </summary>
		static Delegate GetExitPrinterBuffer_ZHandler ()
		{
			if (cb_exitPrinterBuffer_Z == null)
				cb_exitPrinterBuffer_Z = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, bool>) n_ExitPrinterBuffer_Z);
			return cb_exitPrinterBuffer_Z;
		}

		/// <summary>
		/// Forwards the boolean from Java to the managed ExitPrinterBuffer.
		/// </summary>
		static void n_ExitPrinterBuffer_Z (IntPtr jnienv, IntPtr native__this, bool p0)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			__this.ExitPrinterBuffer (p0);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for exitPrinterBuffer; distinct from the enter ID even though the signatures match.
		/// </summary>
		IntPtr id_exitPrinterBuffer_Z;
		public unsafe void ExitPrinterBuffer (bool p0)
		{
			if (id_exitPrinterBuffer_Z == IntPtr.Zero)
				id_exitPrinterBuffer_Z = JNIEnv.GetMethodID (class_ref, "exitPrinterBuffer", "(Z)V");
			// Single slot for the boolean argument, packed the same way as in EnterPrinterBuffer.
			JValue* __args = stackalloc JValue [1];
			__args [0] = new JValue (p0);
			JNIEnv.CallVoidMethod (Handle, id_exitPrinterBuffer_Z, __args);
		}

		/// <summary>
		/// Delegate cache for the getPrintedLength handler, which takes only a callback.
		/// </summary>
		static Delegate? cb_getPrintedLength_Lwoyou_aidlservice_jiuiv5_ICallback_;
#pragma warning disable 0169
		/// <summary>
		/// The Action carries the callback handle as its third IntPtr.
		/// </summary>
		static Delegate GetGetPrintedLength_Lwoyou_aidlservice_jiuiv5_ICallback_Handler ()
		{
			if (cb_getPrintedLength_Lwoyou_aidlservice_jiuiv5_ICallback_ == null)
				cb_getPrintedLength_Lwoyou_aidlservice_jiuiv5_ICallback_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr>) n_GetPrintedLength_Lwoyou_aidlservice_jiuiv5_ICallback_);
			return cb_getPrintedLength_Lwoyou_aidlservice_jiuiv5_ICallback_;
		}

		/// <summary>
		/// The Java method returns void, so the only object handed across is the callback in
		/// native_p0.
		/// </summary>
		static void n_GetPrintedLength_Lwoyou_aidlservice_jiuiv5_ICallback_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			// Resolves the callback peer without taking over the Java reference; a null handle
			// yields null.
			global::Telterix.Aidlservice.Jiuiv5.ICallback? p0 = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ICallback> (native_p0, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			__this.GetPrintedLength (p0);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for getPrintedLength, resolved against the runtime class.
		/// </summary>
		IntPtr id_getPrintedLength_Lwoyou_aidlservice_jiuiv5_ICallback_;
		public unsafe void GetPrintedLength (global::Telterix.Aidlservice.Jiuiv5.ICallback? p0)
		{
			if (id_getPrintedLength_Lwoyou_aidlservice_jiuiv5_ICallback_ == IntPtr.Zero)
				id_getPrintedLength_Lwoyou_aidlservice_jiuiv5_ICallback_ = JNIEnv.GetMethodID (class_ref, "getPrintedLength", "(Lwoyou/aidlservice/jiuiv5/ICallback;)V");
			// One slot for the callback, or a zero handle when p0 is null.
			JValue* __args = stackalloc JValue [1];
			__args [0] = new JValue (p0 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p0).Handle);
			JNIEnv.CallVoidMethod (Handle, id_getPrintedLength_Lwoyou_aidlservice_jiuiv5_ICallback_, __args);
		}

		/// <summary>
		/// Delegate cache for the lineWrap handler: an int followed by a callback.
		/// </summary>
		static Delegate? cb_lineWrap_ILwoyou_aidlservice_jiuiv5_ICallback_;
#pragma warning disable 0169
		/// <summary>
		/// The int is passed as a primitive in the delegate, and the callback as a handle.
		/// </summary>
		static Delegate GetLineWrap_ILwoyou_aidlservice_jiuiv5_ICallback_Handler ()
		{
			if (cb_lineWrap_ILwoyou_aidlservice_jiuiv5_ICallback_ == null)
				cb_lineWrap_ILwoyou_aidlservice_jiuiv5_ICallback_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, int, IntPtr>) n_LineWrap_ILwoyou_aidlservice_jiuiv5_ICallback_);
			return cb_lineWrap_ILwoyou_aidlservice_jiuiv5_ICallback_;
		}

		/// <summary>
		/// Only the callback needs unwrapping; p0 is already a C# int.
		/// </summary>
		static void n_LineWrap_ILwoyou_aidlservice_jiuiv5_ICallback_ (IntPtr jnienv, IntPtr native__this, int p0, IntPtr native_p1)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			global::Telterix.Aidlservice.Jiuiv5.ICallback? p1 = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ICallback> (native_p1, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			__this.LineWrap (p0, p1);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for lineWrap with signature (I + callback)V.
		/// </summary>
		IntPtr id_lineWrap_ILwoyou_aidlservice_jiuiv5_ICallback_;
		public unsafe void LineWrap (int p0, global::Telterix.Aidlservice.Jiuiv5.ICallback? p1)
		{
			if (id_lineWrap_ILwoyou_aidlservice_jiuiv5_ICallback_ == IntPtr.Zero)
				id_lineWrap_ILwoyou_aidlservice_jiuiv5_ICallback_ = JNIEnv.GetMethodID (class_ref, "lineWrap", "(ILwoyou/aidlservice/jiuiv5/ICallback;)V");
			// Slot order follows the Java parameter order: the int first, then the callback.
			JValue* __args = stackalloc JValue [2];
			__args [0] = new JValue (p0);
			__args [1] = new JValue (p1 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p1).Handle);
			JNIEnv.CallVoidMethod (Handle, id_lineWrap_ILwoyou_aidlservice_jiuiv5_ICallback_, __args);
		}

		/// <summary>
		/// Delegate cache for the printBarCode handler: a string, four ints and a callback.
		/// </summary>
		static Delegate? cb_printBarCode_Ljava_lang_String_IIIILwoyou_aidlservice_jiuiv5_ICallback_;
#pragma warning disable 0169
		/// <summary>
		/// The delegate has eight parameters: JNIEnv pointer, this, the string handle, four ints
		/// and the callback handle.
		/// </summary>
		static Delegate GetPrintBarCode_Ljava_lang_String_IIIILwoyou_aidlservice_jiuiv5_ICallback_Handler ()
		{
			if (cb_printBarCode_Ljava_lang_String_IIIILwoyou_aidlservice_jiuiv5_ICallback_ == null)
				cb_printBarCode_Ljava_lang_String_IIIILwoyou_aidlservice_jiuiv5_ICallback_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr, int, int, int, int, IntPtr>) n_PrintBarCode_Ljava_lang_String_IIIILwoyou_aidlservice_jiuiv5_ICallback_);
			return cb_printBarCode_Ljava_lang_String_IIIILwoyou_aidlservice_jiuiv5_ICallback_;
		}

		/// <summary>
		/// Converts the string and callback handles to managed values; the four ints pass through
		/// untouched.
		/// </summary>
		static void n_PrintBarCode_Ljava_lang_String_IIIILwoyou_aidlservice_jiuiv5_ICallback_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0, int p1, int p2, int p3, int p4, IntPtr native_p5)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			// GetString copies the Java text into a managed string and leaves the Java reference
			// with the caller.
			string? p0 = global::Android.Runtime.JNIEnv.GetString (native_p0, Android.Runtime.JniHandleOwnership.DoNotTransfer);
			global::Telterix.Aidlservice.Jiuiv5.ICallback? p5 = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ICallback> (native_p5, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			__this.PrintBarCode (p0, p1, p2, p3, p4, p5);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for printBarCode; the signature lists six Java parameters.
		/// </summary>
		IntPtr id_printBarCode_Ljava_lang_String_IIIILwoyou_aidlservice_jiuiv5_ICallback_;
		public unsafe void PrintBarCode (string? p0, int p1, int p2, int p3, int p4, global::Telterix.Aidlservice.Jiuiv5.ICallback? p5)
		{
			if (id_printBarCode_Ljava_lang_String_IIIILwoyou_aidlservice_jiuiv5_ICallback_ == IntPtr.Zero)
				id_printBarCode_Ljava_lang_String_IIIILwoyou_aidlservice_jiuiv5_ICallback_ = JNIEnv.GetMethodID (class_ref, "printBarCode", "(Ljava/lang/String;IIIILwoyou/aidlservice/jiuiv5/ICallback;)V");
			// NewString creates a Java string local reference that must be freed once the call
			// returns.
			IntPtr native_p0 = JNIEnv.NewString (p0);
			// Six slots, one for each of the six Java parameters in signature order: string, four
			// ints, callback.
			JValue* __args = stackalloc JValue [6];
			__args [0] = new JValue (native_p0);
			__args [1] = new JValue (p1);
			__args [2] = new JValue (p2);
			__args [3] = new JValue (p3);
			__args [4] = new JValue (p4);
			__args [5] = new JValue (p5 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p5).Handle);
			JNIEnv.CallVoidMethod (Handle, id_printBarCode_Ljava_lang_String_IIIILwoyou_aidlservice_jiuiv5_ICallback_, __args);
			// Frees the string's local reference; without this each call would leave one in the
			// local table until the native frame ends.
			JNIEnv.DeleteLocalRef (native_p0);
		}

		/// <summary>
		/// Delegate cache for the printBitmap handler, which takes a Bitmap and a callback.
		/// </summary>
		static Delegate? cb_printBitmap_Landroid_graphics_Bitmap_Lwoyou_aidlservice_jiuiv5_ICallback_;
#pragma warning disable 0169
		/// <summary>
		/// Both arguments are Java objects, so all four delegate parameters are handles.
		/// </summary>
		static Delegate GetPrintBitmap_Landroid_graphics_Bitmap_Lwoyou_aidlservice_jiuiv5_ICallback_Handler ()
		{
			if (cb_printBitmap_Landroid_graphics_Bitmap_Lwoyou_aidlservice_jiuiv5_ICallback_ == null)
				cb_printBitmap_Landroid_graphics_Bitmap_Lwoyou_aidlservice_jiuiv5_ICallback_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr, IntPtr>) n_PrintBitmap_Landroid_graphics_Bitmap_Lwoyou_aidlservice_jiuiv5_ICallback_);
			return cb_printBitmap_Landroid_graphics_Bitmap_Lwoyou_aidlservice_jiuiv5_ICallback_;
		}

		/// <summary>
		/// The Bitmap is itself a Java-backed object, so its managed peer is looked up rather than
		/// its pixels being copied.
		/// </summary>
		static void n_PrintBitmap_Landroid_graphics_Bitmap_Lwoyou_aidlservice_jiuiv5_ICallback_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0, IntPtr native_p1)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			// A null Java Bitmap gives a null managed Bitmap, which is passed on as is.
			global::Android.Graphics.Bitmap? p0 = global::Java.Lang.Object.GetObject<global::Android.Graphics.Bitmap> (native_p0, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			global::Telterix.Aidlservice.Jiuiv5.ICallback? p1 = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ICallback> (native_p1, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			__this.PrintBitmap (p0, p1);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for printBitmap, cached per instance.
		/// </summary>
		IntPtr id_printBitmap_Landroid_graphics_Bitmap_Lwoyou_aidlservice_jiuiv5_ICallback_;
		public unsafe void PrintBitmap (global::Android.Graphics.Bitmap? p0, global::Telterix.Aidlservice.Jiuiv5.ICallback? p1)
		{
			if (id_printBitmap_Landroid_graphics_Bitmap_Lwoyou_aidlservice_jiuiv5_ICallback_ == IntPtr.Zero)
				id_printBitmap_Landroid_graphics_Bitmap_Lwoyou_aidlservice_jiuiv5_ICallback_ = JNIEnv.GetMethodID (class_ref, "printBitmap", "(Landroid/graphics/Bitmap;Lwoyou/aidlservice/jiuiv5/ICallback;)V");
			JValue* __args = stackalloc JValue [2];
			// The Bitmap's own handle is passed, so nothing is copied and there is no local
			// reference to release afterwards; null becomes a zero handle.
			__args [0] = new JValue (p0 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p0).Handle);
			__args [1] = new JValue (p1 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p1).Handle);
			JNIEnv.CallVoidMethod (Handle, id_printBitmap_Landroid_graphics_Bitmap_Lwoyou_aidlservice_jiuiv5_ICallback_, __args);
		}

		/// <summary>
		/// Delegate cache for the printBitmapCustom handler: a Bitmap, an int and a callback.
		/// </summary>
		static Delegate? cb_printBitmapCustom_Landroid_graphics_Bitmap_ILwoyou_aidlservice_jiuiv5_ICallback_;
#pragma warning disable 0169
		/// <summary>
		/// The Action carries the int as a primitive between the Bitmap and callback handles.
		/// </summary>
		static Delegate GetPrintBitmapCustom_Landroid_graphics_Bitmap_ILwoyou_aidlservice_jiuiv5_ICallback_Handler ()
		{
			if (cb_printBitmapCustom_Landroid_graphics_Bitmap_ILwoyou_aidlservice_jiuiv5_ICallback_ == null)
				cb_printBitmapCustom_Landroid_graphics_Bitmap_ILwoyou_aidlservice_jiuiv5_ICallback_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr, int, IntPtr>) n_PrintBitmapCustom_Landroid_graphics_Bitmap_ILwoyou_aidlservice_jiuiv5_ICallback_);
			return cb_printBitmapCustom_Landroid_graphics_Bitmap_ILwoyou_aidlservice_jiuiv5_ICallback_;
		}

		/// <summary>
		/// Resolves the Bitmap and callback peers and forwards the int unchanged.
		/// </summary>
		static void n_PrintBitmapCustom_Landroid_graphics_Bitmap_ILwoyou_aidlservice_jiuiv5_ICallback_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0, int p1, IntPtr native_p2)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			global::Android.Graphics.Bitmap? p0 = global::Java.Lang.Object.GetObject<global::Android.Graphics.Bitmap> (native_p0, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			global::Telterix.Aidlservice.Jiuiv5.ICallback? p2 = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ICallback> (native_p2, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			__this.PrintBitmapCustom (p0, p1, p2);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for printBitmapCustom, separate from the printBitmap ID.
		/// </summary>
		IntPtr id_printBitmapCustom_Landroid_graphics_Bitmap_ILwoyou_aidlservice_jiuiv5_ICallback_;
		public unsafe void PrintBitmapCustom (global::Android.Graphics.Bitmap? p0, int p1, global::Telterix.Aidlservice.Jiuiv5.ICallback? p2)
		{
			if (id_printBitmapCustom_Landroid_graphics_Bitmap_ILwoyou_aidlservice_jiuiv5_ICallback_ == IntPtr.Zero)
				id_printBitmapCustom_Landroid_graphics_Bitmap_ILwoyou_aidlservice_jiuiv5_ICallback_ = JNIEnv.GetMethodID (class_ref, "printBitmapCustom", "(Landroid/graphics/Bitmap;ILwoyou/aidlservice/jiuiv5/ICallback;)V");
			// Three slots: Bitmap handle, int, callback handle.
			JValue* __args = stackalloc JValue [3];
			__args [0] = new JValue (p0 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p0).Handle);
			__args [1] = new JValue (p1);
			__args [2] = new JValue (p2 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p2).Handle);
			JNIEnv.CallVoidMethod (Handle, id_printBitmapCustom_Landroid_graphics_Bitmap_ILwoyou_aidlservice_jiuiv5_ICallback_, __args);
		}

		/// <summary>
		/// Delegate cache for the printColumnsString handler, which takes a string array, two int
		/// arrays and a callback.
		/// </summary>
		static Delegate? cb_printColumnsString_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_;
#pragma warning disable 0169
		/// <summary>
		/// All four arguments are references, so the delegate has six IntPtr parameters.
		/// </summary>
		static Delegate GetPrintColumnsString_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_Handler ()
		{
			if (cb_printColumnsString_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_ == null)
				cb_printColumnsString_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr, IntPtr, IntPtr, IntPtr>) n_PrintColumnsString_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_);
			return cb_printColumnsString_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_;
		}

		/// <summary>
		/// Copies the three Java arrays into managed arrays, calls the implementation, then copies
		/// each one back into its Java array.
		/// </summary>
		static void n_PrintColumnsString_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0, IntPtr native_p1, IntPtr native_p2, IntPtr native_p3)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			// Each GetArray call makes an independent managed copy; the casts are nullable because
			// a null Java array can arrive.
			string[]? p0 = (string[]?) global::Android.Runtime.JNIEnv.GetArray (native_p0, Android.Runtime.JniHandleOwnership.DoNotTransfer, typeof (string));
			int[]? p1 = (int[]?) global::Android.Runtime.JNIEnv.GetArray (native_p1, Android.Runtime.JniHandleOwnership.DoNotTransfer, typeof (int));
			int[]? p2 = (int[]?) global::Android.Runtime.JNIEnv.GetArray (native_p2, Android.Runtime.JniHandleOwnership.DoNotTransfer, typeof (int));
			global::Telterix.Aidlservice.Jiuiv5.ICallback? p3 = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ICallback> (native_p3, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			__this.PrintColumnsString (p0, p1, p2, p3);
			// Each write-back is guarded separately, so a null in one array does not stop the
			// others from being copied back.
			if (p0 != null)
				global::Android.Runtime.JNIEnv.CopyArray (p0, native_p0);
			if (p1 != null)
				global::Android.Runtime.JNIEnv.CopyArray (p1, native_p1);
			if (p2 != null)
				global::Android.Runtime.JNIEnv.CopyArray (p2, native_p2);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for printColumnsString, resolved on first use.
		/// </summary>
		IntPtr id_printColumnsString_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_;
		/// <summary>
		/// For example, with three column strings and two three-element int arrays, three Java
		/// arrays are created, passed in four slots with the callback, copied back and released one
		/// by one.
		/// </summary>
		public unsafe void PrintColumnsString (string[] p0, int[] p1, int[] p2, global::Telterix.Aidlservice.Jiuiv5.ICallback? p3)
		{
			if (id_printColumnsString_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_ == IntPtr.Zero)
				id_printColumnsString_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_ = JNIEnv.GetMethodID (class_ref, "printColumnsString", "([Ljava/lang/String;[I[ILwoyou/aidlservice/jiuiv5/ICallback;)V");
			// The three NewArray calls each create a Java local reference; all three are live
			// during the call.
			IntPtr native_p0 = JNIEnv.NewArray (p0);
			IntPtr native_p1 = JNIEnv.NewArray (p1);
			IntPtr native_p2 = JNIEnv.NewArray (p2);
			// Four slots: the three arrays in parameter order, then the callback.
			JValue* __args = stackalloc JValue [4];
			__args [0] = new JValue (native_p0);
			__args [1] = new JValue (native_p1);
			__args [2] = new JValue (native_p2);
			__args [3] = new JValue (p3 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p3).Handle);
			JNIEnv.CallVoidMethod (Handle, id_printColumnsString_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_, __args);
			// Copy-back and release happen per array, each only when the managed array is
			// non-null.
			if (p0 != null) {
				JNIEnv.CopyArray (native_p0, p0);
				JNIEnv.DeleteLocalRef (native_p0);
			}
			// The first int array is copied back before its local reference is freed, so its
			// contents are read before the reference goes.
			if (p1 != null) {
				JNIEnv.CopyArray (native_p1, p1);
				JNIEnv.DeleteLocalRef (native_p1);
			}
			// The second int array is handled last; the same copy-then-delete order applies.
			if (p2 != null) {
				JNIEnv.CopyArray (native_p2, p2);
				JNIEnv.DeleteLocalRef (native_p2);
			}
		}

		/// <summary>
		/// Delegate cache for the printColumnsText handler; its signature is the same as
		/// printColumnsString, but the Java method is different.
		/// </summary>
		static Delegate? cb_printColumnsText_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_;
#pragma warning disable 0169
		/// <summary>
		/// Created once with the six-IntPtr Action shape.
		/// </summary>
		static Delegate GetPrintColumnsText_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_Handler ()
		{
			if (cb_printColumnsText_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_ == null)
				cb_printColumnsText_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr, IntPtr, IntPtr, IntPtr>) n_PrintColumnsText_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_);
			return cb_printColumnsText_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_;
		}

		/// <summary>
		/// Same three-array round trip as the printColumnsString bridge, but calling
		/// PrintColumnsText.
		/// </summary>
		static void n_PrintColumnsText_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0, IntPtr native_p1, IntPtr native_p2, IntPtr native_p3)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			// Managed copies of the string array and the two int arrays are built from the Java
			// arrays.
			string[]? p0 = (string[]?) global::Android.Runtime.JNIEnv.GetArray (native_p0, Android.Runtime.JniHandleOwnership.DoNotTransfer, typeof (string));
			int[]? p1 = (int[]?) global::Android.Runtime.JNIEnv.GetArray (native_p1, Android.Runtime.JniHandleOwnership.DoNotTransfer, typeof (int));
			int[]? p2 = (int[]?) global::Android.Runtime.JNIEnv.GetArray (native_p2, Android.Runtime.JniHandleOwnership.DoNotTransfer, typeof (int));
			global::Telterix.Aidlservice.Jiuiv5.ICallback? p3 = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ICallback> (native_p3, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			__this.PrintColumnsText (p0, p1, p2, p3);
			// Writes any changes the implementation made back into the Java caller's arrays.
			if (p0 != null)
				global::Android.Runtime.JNIEnv.CopyArray (p0, native_p0);
			if (p1 != null)
				global::Android.Runtime.JNIEnv.CopyArray (p1, native_p1);
			if (p2 != null)
				global::Android.Runtime.JNIEnv.CopyArray (p2, native_p2);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for printColumnsText; sharing the signature does not let it share the
		/// printColumnsString ID, since the name differs.
		/// </summary>
		IntPtr id_printColumnsText_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_;
		public unsafe void PrintColumnsText (string[] p0, int[] p1, int[] p2, global::Telterix.Aidlservice.Jiuiv5.ICallback? p3)
		{
			if (id_printColumnsText_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_ == IntPtr.Zero)
				id_printColumnsText_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_ = JNIEnv.GetMethodID (class_ref, "printColumnsText", "([Ljava/lang/String;[I[ILwoyou/aidlservice/jiuiv5/ICallback;)V");
			// Three Java array copies are made up front, before the argument buffer is filled.
			IntPtr native_p0 = JNIEnv.NewArray (p0);
			IntPtr native_p1 = JNIEnv.NewArray (p1);
			IntPtr native_p2 = JNIEnv.NewArray (p2);
			JValue* __args = stackalloc JValue [4];
			__args [0] = new JValue (native_p0);
			__args [1] = new JValue (native_p1);
			__args [2] = new JValue (native_p2);
			__args [3] = new JValue (p3 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p3).Handle);
			JNIEnv.CallVoidMethod (Handle, id_printColumnsText_arrayLjava_lang_String_arrayIarrayILwoyou_aidlservice_jiuiv5_ICallback_, __args);
			// After the call, each array is copied back to its managed source and its local
			// reference released, in parameter order.
			if (p0 != null) {
				JNIEnv.CopyArray (native_p0, p0);
				JNIEnv.DeleteLocalRef (native_p0);
			}
			if (p1 != null) {
				JNIEnv.CopyArray (native_p1, p1);
				JNIEnv.DeleteLocalRef (native_p1);
			}
			if (p2 != null) {
				JNIEnv.CopyArray (native_p2, p2);
				JNIEnv.DeleteLocalRef (native_p2);
			}
		}

		/// <summary>
		/// Delegate cache for the printOriginalText handler: a string and a callback.
		/// </summary>
		static Delegate? cb_printOriginalText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_;
#pragma warning disable 0169
		/// <summary>
		/// Both arguments are handles, so the Action has four IntPtr parameters.
		/// </summary>
		static Delegate GetPrintOriginalText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_Handler ()
		{
			if (cb_printOriginalText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_ == null)
				cb_printOriginalText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr, IntPtr>) n_PrintOriginalText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_);
			return cb_printOriginalText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_;
		}

		/// <summary>
		/// Copies the Java text to a managed string and resolves the callback before calling the
		/// implementation.
		/// </summary>
		static void n_PrintOriginalText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0, IntPtr native_p1)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			string? p0 = global::Android.Runtime.JNIEnv.GetString (native_p0, Android.Runtime.JniHandleOwnership.DoNotTransfer);
			global::Telterix.Aidlservice.Jiuiv5.ICallback? p1 = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ICallback> (native_p1, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			__this.PrintOriginalText (p0, p1);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for printOriginalText.
		/// </summary>
		IntPtr id_printOriginalText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_;
		public unsafe void PrintOriginalText (string? p0, global::Telterix.Aidlservice.Jiuiv5.ICallback? p1)
		{
			if (id_printOriginalText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_ == IntPtr.Zero)
				id_printOriginalText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_ = JNIEnv.GetMethodID (class_ref, "printOriginalText", "(Ljava/lang/String;Lwoyou/aidlservice/jiuiv5/ICallback;)V");
			// A Java string local reference is made for the call and freed right after it.
			IntPtr native_p0 = JNIEnv.NewString (p0);
			JValue* __args = stackalloc JValue [2];
			__args [0] = new JValue (native_p0);
			__args [1] = new JValue (p1 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p1).Handle);
			JNIEnv.CallVoidMethod (Handle, id_printOriginalText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_, __args);
			JNIEnv.DeleteLocalRef (native_p0);
		}

		/// <summary>
		/// Delegate cache for the printQRCode handler: a string, two ints and a callback.
		/// </summary>
		static Delegate? cb_printQRCode_Ljava_lang_String_IILwoyou_aidlservice_jiuiv5_ICallback_;
#pragma warning disable 0169
		/// <summary>
		/// The two ints travel as primitives inside the delegate between the string and callback
		/// handles.
		/// </summary>
		static Delegate GetPrintQRCode_Ljava_lang_String_IILwoyou_aidlservice_jiuiv5_ICallback_Handler ()
		{
			if (cb_printQRCode_Ljava_lang_String_IILwoyou_aidlservice_jiuiv5_ICallback_ == null)
				cb_printQRCode_Ljava_lang_String_IILwoyou_aidlservice_jiuiv5_ICallback_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr, int, int, IntPtr>) n_PrintQRCode_Ljava_lang_String_IILwoyou_aidlservice_jiuiv5_ICallback_);
			return cb_printQRCode_Ljava_lang_String_IILwoyou_aidlservice_jiuiv5_ICallback_;
		}

		/// <summary>
		/// Converts the string and the callback; the two ints pass through as given.
		/// </summary>
		static void n_PrintQRCode_Ljava_lang_String_IILwoyou_aidlservice_jiuiv5_ICallback_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0, int p1, int p2, IntPtr native_p3)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			string? p0 = global::Android.Runtime.JNIEnv.GetString (native_p0, Android.Runtime.JniHandleOwnership.DoNotTransfer);
			global::Telterix.Aidlservice.Jiuiv5.ICallback? p3 = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ICallback> (native_p3, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			__this.PrintQRCode (p0, p1, p2, p3);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for printQRCode, resolved on first use.
		/// </summary>
		IntPtr id_printQRCode_Ljava_lang_String_IILwoyou_aidlservice_jiuiv5_ICallback_;
		public unsafe void PrintQRCode (string? p0, int p1, int p2, global::Telterix.Aidlservice.Jiuiv5.ICallback? p3)
		{
			if (id_printQRCode_Ljava_lang_String_IILwoyou_aidlservice_jiuiv5_ICallback_ == IntPtr.Zero)
				id_printQRCode_Ljava_lang_String_IILwoyou_aidlservice_jiuiv5_ICallback_ = JNIEnv.GetMethodID (class_ref, "printQRCode", "(Ljava/lang/String;IILwoyou/aidlservice/jiuiv5/ICallback;)V");
			// Four slots in Java parameter order: string, int, int, callback; the string's local
			// reference is freed after the call.
			IntPtr native_p0 = JNIEnv.NewString (p0);
			JValue* __args = stackalloc JValue [4];
			__args [0] = new JValue (native_p0);
			__args [1] = new JValue (p1);
			__args [2] = new JValue (p2);
			__args [3] = new JValue (p3 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p3).Handle);
			JNIEnv.CallVoidMethod (Handle, id_printQRCode_Ljava_lang_String_IILwoyou_aidlservice_jiuiv5_ICallback_, __args);
			JNIEnv.DeleteLocalRef (native_p0);
		}

		/// <summary>
		/// Delegate cache for the printText handler: a string and a callback.
		/// </summary>
		static Delegate? cb_printText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_;
#pragma warning disable 0169
		/// <summary>
		/// The delegate has the same shape as the printOriginalText one, but targets a different
		/// managed method.
		/// </summary>
		static Delegate GetPrintText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_Handler ()
		{
			if (cb_printText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_ == null)
				cb_printText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr, IntPtr>) n_PrintText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_);
			return cb_printText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_;
		}

		/// <summary>
		/// Forwards Java's text and callback to the managed PrintText.
		/// </summary>
		static void n_PrintText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0, IntPtr native_p1)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			string? p0 = global::Android.Runtime.JNIEnv.GetString (native_p0, Android.Runtime.JniHandleOwnership.DoNotTransfer);
			global::Telterix.Aidlservice.Jiuiv5.ICallback? p1 = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ICallback> (native_p1, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			__this.PrintText (p0, p1);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for printText.
		/// </summary>
		IntPtr id_printText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_;
		public unsafe void PrintText (string? p0, global::Telterix.Aidlservice.Jiuiv5.ICallback? p1)
		{
			if (id_printText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_ == IntPtr.Zero)
				id_printText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_ = JNIEnv.GetMethodID (class_ref, "printText", "(Ljava/lang/String;Lwoyou/aidlservice/jiuiv5/ICallback;)V");
			// The temporary Java string exists only for the duration of this call.
			IntPtr native_p0 = JNIEnv.NewString (p0);
			JValue* __args = stackalloc JValue [2];
			__args [0] = new JValue (native_p0);
			__args [1] = new JValue (p1 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p1).Handle);
			JNIEnv.CallVoidMethod (Handle, id_printText_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_, __args);
			JNIEnv.DeleteLocalRef (native_p0);
		}

		/// <summary>
		/// Delegate cache for the printTextWithFont handler: two strings, a float and a callback.
		/// </summary>
		static Delegate? cb_printTextWithFont_Ljava_lang_String_Ljava_lang_String_FLwoyou_aidlservice_jiuiv5_ICallback_;
#pragma warning disable 0169
		/// <summary>
		/// The float sits between the second string handle and the callback handle in the delegate.
		/// </summary>
		static Delegate GetPrintTextWithFont_Ljava_lang_String_Ljava_lang_String_FLwoyou_aidlservice_jiuiv5_ICallback_Handler ()
		{
			if (cb_printTextWithFont_Ljava_lang_String_Ljava_lang_String_FLwoyou_aidlservice_jiuiv5_ICallback_ == null)
				cb_printTextWithFont_Ljava_lang_String_Ljava_lang_String_FLwoyou_aidlservice_jiuiv5_ICallback_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr, IntPtr, float, IntPtr>) n_PrintTextWithFont_Ljava_lang_String_Ljava_lang_String_FLwoyou_aidlservice_jiuiv5_ICallback_);
			return cb_printTextWithFont_Ljava_lang_String_Ljava_lang_String_FLwoyou_aidlservice_jiuiv5_ICallback_;
		}

		/// <summary>
		/// Both Java strings are copied to managed strings; the float passes through unchanged.
		/// </summary>
		static void n_PrintTextWithFont_Ljava_lang_String_Ljava_lang_String_FLwoyou_aidlservice_jiuiv5_ICallback_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0, IntPtr native_p1, float p2, IntPtr native_p3)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			string? p0 = global::Android.Runtime.JNIEnv.GetString (native_p0, Android.Runtime.JniHandleOwnership.DoNotTransfer);
			string? p1 = global::Android.Runtime.JNIEnv.GetString (native_p1, Android.Runtime.JniHandleOwnership.DoNotTransfer);
			global::Telterix.Aidlservice.Jiuiv5.ICallback? p3 = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ICallback> (native_p3, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			__this.PrintTextWithFont (p0, p1, p2, p3);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for printTextWithFont, whose signature has two String parameters, then F for float,
		/// then the callback.
		/// </summary>
		IntPtr id_printTextWithFont_Ljava_lang_String_Ljava_lang_String_FLwoyou_aidlservice_jiuiv5_ICallback_;
		public unsafe void PrintTextWithFont (string? p0, string? p1, float p2, global::Telterix.Aidlservice.Jiuiv5.ICallback? p3)
		{
			if (id_printTextWithFont_Ljava_lang_String_Ljava_lang_String_FLwoyou_aidlservice_jiuiv5_ICallback_ == IntPtr.Zero)
				id_printTextWithFont_Ljava_lang_String_Ljava_lang_String_FLwoyou_aidlservice_jiuiv5_ICallback_ = JNIEnv.GetMethodID (class_ref, "printTextWithFont", "(Ljava/lang/String;Ljava/lang/String;FLwoyou/aidlservice/jiuiv5/ICallback;)V");
			// Two Java string local references are created, one per string argument, and both are
			// freed after the call.
			IntPtr native_p0 = JNIEnv.NewString (p0);
			IntPtr native_p1 = JNIEnv.NewString (p1);
			JValue* __args = stackalloc JValue [4];
			__args [0] = new JValue (native_p0);
			__args [1] = new JValue (native_p1);
			// The float goes into its own JValue slot in the third position, matching the F in the
			// signature.
			__args [2] = new JValue (p2);
			__args [3] = new JValue (p3 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p3).Handle);
			JNIEnv.CallVoidMethod (Handle, id_printTextWithFont_Ljava_lang_String_Ljava_lang_String_FLwoyou_aidlservice_jiuiv5_ICallback_, __args);
			// Both string references are released; skipping either would leave one local reference
			// behind per call.
			JNIEnv.DeleteLocalRef (native_p0);
			JNIEnv.DeleteLocalRef (native_p1);
		}

		/// <summary>
		/// Delegate cache for the printerInit handler, which takes only a callback.
		/// </summary>
		static Delegate? cb_printerInit_Lwoyou_aidlservice_jiuiv5_ICallback_;
#pragma warning disable 0169
		/// <summary>
		/// Built once with a three-IntPtr Action: JNIEnv pointer, this, callback.
		/// </summary>
		static Delegate GetPrinterInit_Lwoyou_aidlservice_jiuiv5_ICallback_Handler ()
		{
			if (cb_printerInit_Lwoyou_aidlservice_jiuiv5_ICallback_ == null)
				cb_printerInit_Lwoyou_aidlservice_jiuiv5_ICallback_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr>) n_PrinterInit_Lwoyou_aidlservice_jiuiv5_ICallback_);
			return cb_printerInit_Lwoyou_aidlservice_jiuiv5_ICallback_;
		}

		/// <summary>
		/// Resolves the callback peer and calls the managed PrinterInit.
		/// </summary>
		static void n_PrinterInit_Lwoyou_aidlservice_jiuiv5_ICallback_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			global::Telterix.Aidlservice.Jiuiv5.ICallback? p0 = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ICallback> (native_p0, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			__this.PrinterInit (p0);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for printerInit.
		/// </summary>
		IntPtr id_printerInit_Lwoyou_aidlservice_jiuiv5_ICallback_;
		public unsafe void PrinterInit (global::Telterix.Aidlservice.Jiuiv5.ICallback? p0)
		{
			if (id_printerInit_Lwoyou_aidlservice_jiuiv5_ICallback_ == IntPtr.Zero)
				id_printerInit_Lwoyou_aidlservice_jiuiv5_ICallback_ = JNIEnv.GetMethodID (class_ref, "printerInit", "(Lwoyou/aidlservice/jiuiv5/ICallback;)V");
			// A single slot carries the callback handle, or zero for null.
			JValue* __args = stackalloc JValue [1];
			__args [0] = new JValue (p0 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p0).Handle);
			JNIEnv.CallVoidMethod (Handle, id_printerInit_Lwoyou_aidlservice_jiuiv5_ICallback_, __args);
		}

		/// <summary>
		/// Delegate cache for the printerSelfChecking handler, also callback-only.
		/// </summary>
		static Delegate? cb_printerSelfChecking_Lwoyou_aidlservice_jiuiv5_ICallback_;
#pragma warning disable 0169
		/// <summary>
		/// Same Action shape as the printerInit handler.
		/// </summary>
		static Delegate GetPrinterSelfChecking_Lwoyou_aidlservice_jiuiv5_ICallback_Handler ()
		{
			if (cb_printerSelfChecking_Lwoyou_aidlservice_jiuiv5_ICallback_ == null)
				cb_printerSelfChecking_Lwoyou_aidlservice_jiuiv5_ICallback_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr>) n_PrinterSelfChecking_Lwoyou_aidlservice_jiuiv5_ICallback_);
			return cb_printerSelfChecking_Lwoyou_aidlservice_jiuiv5_ICallback_;
		}

		/// <summary>
		/// Forwards a Java call of printerSelfChecking with its optional callback.
		/// </summary>
		static void n_PrinterSelfChecking_Lwoyou_aidlservice_jiuiv5_ICallback_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			global::Telterix.Aidlservice.Jiuiv5.ICallback? p0 = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ICallback> (native_p0, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			__this.PrinterSelfChecking (p0);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for printerSelfChecking.
		/// </summary>
		IntPtr id_printerSelfChecking_Lwoyou_aidlservice_jiuiv5_ICallback_;
		public unsafe void PrinterSelfChecking (global::Telterix.Aidlservice.Jiuiv5.ICallback? p0)
		{
			if (id_printerSelfChecking_Lwoyou_aidlservice_jiuiv5_ICallback_ == IntPtr.Zero)
				id_printerSelfChecking_Lwoyou_aidlservice_jiuiv5_ICallback_ = JNIEnv.GetMethodID (class_ref, "printerSelfChecking", "(Lwoyou/aidlservice/jiuiv5/ICallback;)V");
			// One slot for the callback, packed as in PrinterInit.
			JValue* __args = stackalloc JValue [1];
			__args [0] = new JValue (p0 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p0).Handle);
			JNIEnv.CallVoidMethod (Handle, id_printerSelfChecking_Lwoyou_aidlservice_jiuiv5_ICallback_, __args);
		}

		/// <summary>
		/// Delegate cache for the sendRAWData handler: a byte array and a callback.
		/// </summary>
		static Delegate? cb_sendRAWData_arrayBLwoyou_aidlservice_jiuiv5_ICallback_;
#pragma warning disable 0169
		/// <summary>
		/// The byte array arrives as a Java array handle, hence IntPtr in the delegate.
		/// </summary>
		static Delegate GetSendRAWData_arrayBLwoyou_aidlservice_jiuiv5_ICallback_Handler ()
		{
			if (cb_sendRAWData_arrayBLwoyou_aidlservice_jiuiv5_ICallback_ == null)
				cb_sendRAWData_arrayBLwoyou_aidlservice_jiuiv5_ICallback_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr, IntPtr>) n_SendRAWData_arrayBLwoyou_aidlservice_jiuiv5_ICallback_);
			return cb_sendRAWData_arrayBLwoyou_aidlservice_jiuiv5_ICallback_;
		}

		/// <summary>
		/// Copies the Java bytes into a managed array, calls the implementation, and copies the
		/// bytes back afterwards.
		/// </summary>
		static void n_SendRAWData_arrayBLwoyou_aidlservice_jiuiv5_ICallback_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0, IntPtr native_p1)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			// GetArray builds a managed byte[] of the same length as the Java array.
			byte[] p0 = (byte[]) global::Android.Runtime.JNIEnv.GetArray (native_p0, Android.Runtime.JniHandleOwnership.DoNotTransfer, typeof (byte));
			global::Telterix.Aidlservice.Jiuiv5.ICallback? p1 = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ICallback> (native_p1, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			__this.SendRAWData (p0, p1);
			// The write-back makes any bytes the implementation changed visible in the Java
			// caller's array.
			if (p0 != null)
				global::Android.Runtime.JNIEnv.CopyArray (p0, native_p0);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for sendRAWData, whose signature starts with [B for byte array.
		/// </summary>
		IntPtr id_sendRAWData_arrayBLwoyou_aidlservice_jiuiv5_ICallback_;
		public unsafe void SendRAWData (byte[] p0, global::Telterix.Aidlservice.Jiuiv5.ICallback? p1)
		{
			if (id_sendRAWData_arrayBLwoyou_aidlservice_jiuiv5_ICallback_ == IntPtr.Zero)
				id_sendRAWData_arrayBLwoyou_aidlservice_jiuiv5_ICallback_ = JNIEnv.GetMethodID (class_ref, "sendRAWData", "([BLwoyou/aidlservice/jiuiv5/ICallback;)V");
			// NewArray copies p0 into a new Java byte array. For example, a 16-byte p0 becomes a
			// 16-element Java byte array, and its bytes are copied back into p0 after the call.
			IntPtr native_p0 = JNIEnv.NewArray (p0);
			JValue* __args = stackalloc JValue [2];
			__args [0] = new JValue (native_p0);
			__args [1] = new JValue (p1 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p1).Handle);
			JNIEnv.CallVoidMethod (Handle, id_sendRAWData_arrayBLwoyou_aidlservice_jiuiv5_ICallback_, __args);
			// The copy-back and release run only when p0 is non-null.
			if (p0 != null) {
				JNIEnv.CopyArray (native_p0, p0);
				JNIEnv.DeleteLocalRef (native_p0);
			}
		}

		/// <summary>
		/// Delegate cache for the setAlignment handler: an int and a callback.
		/// </summary>
		static Delegate? cb_setAlignment_ILwoyou_aidlservice_jiuiv5_ICallback_;
#pragma warning disable 0169
		/// <summary>
		/// The int stays a primitive in the delegate signature.
		/// </summary>
		static Delegate GetSetAlignment_ILwoyou_aidlservice_jiuiv5_ICallback_Handler ()
		{
			if (cb_setAlignment_ILwoyou_aidlservice_jiuiv5_ICallback_ == null)
				cb_setAlignment_ILwoyou_aidlservice_jiuiv5_ICallback_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, int, IntPtr>) n_SetAlignment_ILwoyou_aidlservice_jiuiv5_ICallback_);
			return cb_setAlignment_ILwoyou_aidlservice_jiuiv5_ICallback_;
		}

		/// <summary>
		/// Resolves only the callback; the int is forwarded unchanged.
		/// </summary>
		static void n_SetAlignment_ILwoyou_aidlservice_jiuiv5_ICallback_ (IntPtr jnienv, IntPtr native__this, int p0, IntPtr native_p1)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			global::Telterix.Aidlservice.Jiuiv5.ICallback? p1 = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ICallback> (native_p1, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			__this.SetAlignment (p0, p1);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for setAlignment.
		/// </summary>
		IntPtr id_setAlignment_ILwoyou_aidlservice_jiuiv5_ICallback_;
		public unsafe void SetAlignment (int p0, global::Telterix.Aidlservice.Jiuiv5.ICallback? p1)
		{
			if (id_setAlignment_ILwoyou_aidlservice_jiuiv5_ICallback_ == IntPtr.Zero)
				id_setAlignment_ILwoyou_aidlservice_jiuiv5_ICallback_ = JNIEnv.GetMethodID (class_ref, "setAlignment", "(ILwoyou/aidlservice/jiuiv5/ICallback;)V");
			// Two slots: the int, then the callback handle.
			JValue* __args = stackalloc JValue [2];
			__args [0] = new JValue (p0);
			__args [1] = new JValue (p1 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p1).Handle);
			JNIEnv.CallVoidMethod (Handle, id_setAlignment_ILwoyou_aidlservice_jiuiv5_ICallback_, __args);
		}

		/// <summary>
		/// Delegate cache for the setFontName handler: a string and a callback.
		/// </summary>
		static Delegate? cb_setFontName_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_;
#pragma warning disable 0169
		/// <summary>
		/// Created once and then reused on later requests.
		/// </summary>
		static Delegate GetSetFontName_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_Handler ()
		{
			if (cb_setFontName_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_ == null)
				cb_setFontName_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, IntPtr, IntPtr>) n_SetFontName_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_);
			return cb_setFontName_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_;
		}

		/// <summary>
		/// Copies the Java string and resolves the callback before calling SetFontName.
		/// </summary>
		static void n_SetFontName_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_ (IntPtr jnienv, IntPtr native__this, IntPtr native_p0, IntPtr native_p1)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			string? p0 = global::Android.Runtime.JNIEnv.GetString (native_p0, Android.Runtime.JniHandleOwnership.DoNotTransfer);
			global::Telterix.Aidlservice.Jiuiv5.ICallback? p1 = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ICallback> (native_p1, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			__this.SetFontName (p0, p1);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for setFontName.
		/// </summary>
		IntPtr id_setFontName_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_;
		public unsafe void SetFontName (string? p0, global::Telterix.Aidlservice.Jiuiv5.ICallback? p1)
		{
			if (id_setFontName_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_ == IntPtr.Zero)
				id_setFontName_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_ = JNIEnv.GetMethodID (class_ref, "setFontName", "(Ljava/lang/String;Lwoyou/aidlservice/jiuiv5/ICallback;)V");
			// The Java string copy is freed right after the call.
			IntPtr native_p0 = JNIEnv.NewString (p0);
			JValue* __args = stackalloc JValue [2];
			__args [0] = new JValue (native_p0);
			__args [1] = new JValue (p1 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p1).Handle);
			JNIEnv.CallVoidMethod (Handle, id_setFontName_Ljava_lang_String_Lwoyou_aidlservice_jiuiv5_ICallback_, __args);
			JNIEnv.DeleteLocalRef (native_p0);
		}

		/// <summary>
		/// Delegate cache for the setFontSize handler: a float and a callback.
		/// </summary>
		static Delegate? cb_setFontSize_FLwoyou_aidlservice_jiuiv5_ICallback_;
#pragma warning disable 0169
		/// <summary>
		/// The float is a primitive parameter in the Action, between this and the callback handle.
		/// </summary>
		static Delegate GetSetFontSize_FLwoyou_aidlservice_jiuiv5_ICallback_Handler ()
		{
			if (cb_setFontSize_FLwoyou_aidlservice_jiuiv5_ICallback_ == null)
				cb_setFontSize_FLwoyou_aidlservice_jiuiv5_ICallback_ = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, float, IntPtr>) n_SetFontSize_FLwoyou_aidlservice_jiuiv5_ICallback_);
			return cb_setFontSize_FLwoyou_aidlservice_jiuiv5_ICallback_;
		}

		/// <summary>
		/// Forwards the float as is, with the resolved callback.
		/// </summary>
		static void n_SetFontSize_FLwoyou_aidlservice_jiuiv5_ICallback_ (IntPtr jnienv, IntPtr native__this, float p0, IntPtr native_p1)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			global::Telterix.Aidlservice.Jiuiv5.ICallback? p1 = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ICallback> (native_p1, global::Android.Runtime.JniHandleOwnership.DoNotTransfer);
			__this.SetFontSize (p0, p1);
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for setFontSize, keyed to a signature that starts with F.
		/// </summary>
		IntPtr id_setFontSize_FLwoyou_aidlservice_jiuiv5_ICallback_;
		public unsafe void SetFontSize (float p0, global::Telterix.Aidlservice.Jiuiv5.ICallback? p1)
		{
			if (id_setFontSize_FLwoyou_aidlservice_jiuiv5_ICallback_ == IntPtr.Zero)
				id_setFontSize_FLwoyou_aidlservice_jiuiv5_ICallback_ = JNIEnv.GetMethodID (class_ref, "setFontSize", "(FLwoyou/aidlservice/jiuiv5/ICallback;)V");
			// Two slots: the float, then the callback.
			JValue* __args = stackalloc JValue [2];
			__args [0] = new JValue (p0);
			__args [1] = new JValue (p1 == null ? IntPtr.Zero : ((global::Java.Lang.Object) p1).Handle);
			JNIEnv.CallVoidMethod (Handle, id_setFontSize_FLwoyou_aidlservice_jiuiv5_ICallback_, __args);
		}

		/// <summary>
		/// Delegate cache for the updateFirmware handler, which takes no arguments.
		/// </summary>
		static Delegate? cb_updateFirmware;
#pragma warning disable 0169
		/// <summary>
		/// The Action carries only the JNIEnv pointer and the Java this.
		/// </summary>
		static Delegate GetUpdateFirmwareHandler ()
		{
			if (cb_updateFirmware == null)
				cb_updateFirmware = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr>) n_UpdateFirmware);
			return cb_updateFirmware;
		}

		/// <summary>
		/// Forwards a Java call of updateFirmware to the managed implementation.
		/// </summary>
		static void n_UpdateFirmware (IntPtr jnienv, IntPtr native__this)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			__this.UpdateFirmware ();
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for updateFirmware.
		/// </summary>
		IntPtr id_updateFirmware;
		/// <summary>
		/// No arguments, so the call is made without a JValue buffer.
		/// </summary>
		public unsafe void UpdateFirmware ()
		{
			if (id_updateFirmware == IntPtr.Zero)
				id_updateFirmware = JNIEnv.GetMethodID (class_ref, "updateFirmware", "()V");
			JNIEnv.CallVoidMethod (Handle, id_updateFirmware);
		}

		/// <summary>
		/// Delegate cache for the asBinder handler, which comes from Android.OS.IInterface rather
		/// than from the members declared above.
		/// </summary>
		static Delegate? cb_asBinder;
#pragma warning disable 0169
		/// <summary>
		/// The Func returns an IntPtr because the binder is handed back to Java as a reference.
		/// </summary>
		static Delegate GetAsBinderHandler ()
		{
			if (cb_asBinder == null)
				cb_asBinder = JNINativeWrapper.CreateDelegate ((Func<IntPtr, IntPtr, IntPtr>) n_AsBinder);
			return cb_asBinder;
		}

		/// <summary>
		/// Returns the managed implementation's binder to Java as a JNI reference.
		/// </summary>
		static IntPtr n_AsBinder (IntPtr jnienv, IntPtr native__this)
		{
			global::Telterix.Aidlservice.Jiuiv5.ITelterixService __this = global::Java.Lang.Object.GetObject<global::Telterix.Aidlservice.Jiuiv5.ITelterixService> (jnienv, native__this, global::Android.Runtime.JniHandleOwnership.DoNotTransfer)!;
			// ToLocalJniHandle produces a local reference for the managed binder, which is what
			// the Java caller receives.
			return JNIEnv.ToLocalJniHandle (__this.AsBinder ());
		}
#pragma warning restore 0169

		/// <summary>
		/// ID for asBinder, resolved with the standard ()Landroid/os/IBinder; signature.
		/// </summary>
		IntPtr id_asBinder;
		public unsafe global::Android.OS.IBinder? AsBinder ()
		{
			if (id_asBinder == IntPtr.Zero)
				id_asBinder = JNIEnv.GetMethodID (class_ref, "asBinder", "()Landroid/os/IBinder;");
			// TransferLocalRef gives GetObject ownership of the returned local reference, so it is
			// released as part of wrapping and needs no separate delete.
			return global::Java.Lang.Object.GetObject<global::Android.OS.IBinder> (JNIEnv.CallObjectMethod (Handle, id_asBinder), JniHandleOwnership.TransferLocalRef);
		}

	}
}
