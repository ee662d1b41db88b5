/*
 * Wraps a Java printer object for C#. Three public constructors create it from a Context,
 * optionally with series and language numbers. The static Tag property reads and writes a Java
 * static string field, PrinterStatus and CanPrint return status information, and each remaining
 * method forwards its arguments to the Java method of the same name. The class is sealed, so calls
 * use InvokeAbstract* lookups that dispatch virtually without a managed-subclass check, and no
 * callback delegates are kept. Strings become Java strings for the span of one call, and their
 * local references are deleted in finally blocks. Other arguments are packed into a stackalloc
 * array whose order must match the JNI signature.
 */
using System;

using Android.Runtime;
using Java.Interop;

namespace Com.Synelio.Epsonsdk {
	[global::Android.Runtime.Register ("com/synelio/epsonsdk/EpsonPrinter", DoNotGenerateAcw=true)]
	public sealed class EpsonPrinter : global::Java.Lang.Object {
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
		/// Wraps an existing Java EpsonPrinter handle, such as one returned from Java, in a managed
		/// peer.
		/// </summary>
		internal EpsonPrinter (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer) {}

		/// <summary>
		/// Binds the JNI class name to this type; every field, constructor and method lookup in
		/// this class goes through it.
		/// </summary>
		internal static readonly JniPeerMembers _members = new XAPeerMembers ("com/synelio/epsonsdk/EpsonPrinter", typeof (EpsonPrinter));

		// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/field[@name='TAG']"
		[Register ("TAG")]
		public static string Tag {
			// Reads the Java static field TAG. TransferLocalRef lets GetString release the local
			// reference after copying the text into a .NET string.
			get { return JNIEnv.GetString (_members.StaticFields.GetObjectValue ("TAG.Ljava/lang/String;").Handle, JniHandleOwnership.TransferLocalRef); }
			set {
				// The new Java string is held only by a local reference. Once SetValue stores it
				// in the static field, the field keeps it reachable, so the finally block can
				// delete the local reference, and it does so even when SetValue throws.
				var __id_value = JNIEnv.NewString (value);
				try {
					_members.StaticFields.SetValue ("TAG.Ljava/lang/String;", new JniObjectReference (__id_value));
				} finally {
					JNIEnv.DeleteLocalRef (__id_value);
				}
			}
		}

		// Metadata.xml XPath constructor reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/constructor[@name='EpsonPrinter' and count(parameter)=1 and parameter[1][@type='android.content.Context']]"
		[Register (".ctor", "(Landroid/content/Context;)V", "")]
		public unsafe EpsonPrinter (global::Android.Content.Context context) : base (IntPtr.Zero, JniHandleOwnership.DoNotTransfer)
		{
			// A non-zero handle means a Java object is already attached, so no second one is
			// created.
			if (Handle != IntPtr.Zero)
				return;

			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				// A null context is sent as a Java null; otherwise its JNI handle goes into the
				// single slot of (Landroid/content/Context;)V.
				__args [0] = new JniArgumentValue ((context == null) ? IntPtr.Zero : ((global::Java.Lang.Object) context).Handle);
				JniObjectReference o = _members.InstanceMethods.StartCreateInstance ("(Landroid/content/Context;)V", GetType (), __args);
				// SetHandle runs before FinishCreateInstance calls the Java constructor, so the
				// object maps to this peer while it is constructed.
				SetHandle (o.Handle,  JniHandleOwnership.TransferLocalRef);
				_members.InstanceMethods.FinishCreateInstance ("(Landroid/content/Context;)V", this, __args);
			} finally {
			}
		}

		// Metadata.xml XPath constructor reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/constructor[@name='EpsonPrinter' and count(parameter)=2 and parameter[1][@type='int'] and parameter[2][@type='android.content.Context']]"
		[Register (".ctor", "(ILandroid/content/Context;)V", "")]
		public unsafe EpsonPrinter (int series, global::Android.Content.Context context) : base (IntPtr.Zero, JniHandleOwnership.DoNotTransfer)
		{
			// Same guard as the other constructors: an attached Java object ends construction
			// here.
			if (Handle != IntPtr.Zero)
				return;

			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [2];
				// series goes in slot 0 as a jint, ahead of the context, matching
				// (ILandroid/content/Context;)V. Swapping the slots would send a Context handle
				// where Java expects an int.
				__args [0] = new JniArgumentValue (series);
				__args [1] = new JniArgumentValue ((context == null) ? IntPtr.Zero : ((global::Java.Lang.Object) context).Handle);
				JniObjectReference o = _members.InstanceMethods.StartCreateInstance ("(ILandroid/content/Context;)V", GetType (), __args);
				SetHandle (o.Handle,  JniHandleOwnership.TransferLocalRef);
				_members.InstanceMethods.FinishCreateInstance ("(ILandroid/content/Context;)V", this, __args);
			} finally {
			}
		}

		// Metadata.xml XPath constructor reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/constructor[@name='EpsonPrinter' and count(parameter)=3 and parameter[1][@type='int'] and parameter[2][@type='int'] and parameter[3][@type='android.content.Context']]"
		[Register (".ctor", "(IILandroid/content/Context;)V", "")]
		public unsafe EpsonPrinter (int series, int language, global::Android.Content.Context context) : base (IntPtr.Zero, JniHandleOwnership.DoNotTransfer)
		{
			// Returns early when the peer already has a Java object.
			if (Handle != IntPtr.Zero)
				return;

			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [3];
				// Slots follow (IILandroid/content/Context;)V, with series in 0, language in 1 and
				// context in 2. For example, EpsonPrinter(2, 1, ctx) fills them as 2, 1 and the
				// ctx handle.
				__args [0] = new JniArgumentValue (series);
				__args [1] = new JniArgumentValue (language);
				__args [2] = new JniArgumentValue ((context == null) ? IntPtr.Zero : ((global::Java.Lang.Object) context).Handle);
				JniObjectReference o = _members.InstanceMethods.StartCreateInstance ("(IILandroid/content/Context;)V", GetType (), __args);
				SetHandle (o.Handle,  JniHandleOwnership.TransferLocalRef);
				_members.InstanceMethods.FinishCreateInstance ("(IILandroid/content/Context;)V", this, __args);
			} finally {
			}
		}

		/// <summary>
		/// Calls Java getPrinterStatus and returns the managed peer for the result.
		/// </summary>
		public unsafe global::Com.Synelio.Epsonsdk.PrinterStatus PrinterStatus {
			// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='getPrinterStatus' and count(parameter)=0]"
			[Register ("getPrinterStatus", "()Lcom/synelio/epsonsdk/PrinterStatus;", "GetGetPrinterStatusHandler")]
			get {
				try {
					JniObjectReference o = _members.InstanceMethods.InvokeAbstractObjectMethod ("getPrinterStatus.()Lcom/synelio/epsonsdk/PrinterStatus;", this, null);
					// GetObject reuses a peer already registered for that Java object or makes a
					// new wrapper. TransferLocalRef hands the local reference over to it.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Epsonsdk.PrinterStatus> (o.Handle,  JniHandleOwnership.TransferLocalRef);
				} finally {
				}
			}
		}

		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='addBarCode' and count(parameter)=6 and parameter[1][@type='java.lang.String'] and parameter[2][@type='int'] and parameter[3][@type='int'] and parameter[4][@type='int'] and parameter[5][@type='int'] and parameter[6][@type='int']]"
		[Register ("addBarCode", "(Ljava/lang/String;IIIII)V", "")]
		public unsafe void AddBarCode (string text, int type, int hri, int font, int width, int heigh)
		{
			// The Java copy of text lives only for this call. Its local reference is deleted in
			// finally whether or not addBarCode throws, so repeated calls do not fill the JNI
			// local reference table.
			var native_text = JNIEnv.NewString (text);
			try {
				// Six slots in the order of (Ljava/lang/String;IIIII)V: the string handle, then
				// type, hri, font, width and heigh as jints, passed through unchecked.
				JniArgumentValue* __args = stackalloc JniArgumentValue [6];
				__args [0] = new JniArgumentValue (native_text);
				__args [1] = new JniArgumentValue (type);
				__args [2] = new JniArgumentValue (hri);
				__args [3] = new JniArgumentValue (font);
				__args [4] = new JniArgumentValue (width);
				__args [5] = new JniArgumentValue (heigh);
				_members.InstanceMethods.InvokeAbstractVoidMethod ("addBarCode.(Ljava/lang/String;IIIII)V", this, __args);
			} finally {
				JNIEnv.DeleteLocalRef (native_text);
			}
		}


		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='addBeginPage' and count(parameter)=0]"
		[Register ("addBeginPage", "()V", "")]
		public unsafe void AddBeginPage ()
		{
			try {
				// Forwards to Java addBeginPage with no arguments.
				_members.InstanceMethods.InvokeAbstractVoidMethod ("addBeginPage.()V", this, null);
			} finally {
			}
		}


		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='addCut' and count(parameter)=1 and parameter[1][@type='int']]"
		[Register ("addCut", "(I)V", "")]
		public unsafe void AddCut (int type)
		{
			try {
				// type is passed to Java unchanged; this wrapper checks no range.
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				__args [0] = new JniArgumentValue (type);
				_members.InstanceMethods.InvokeAbstractVoidMethod ("addCut.(I)V", this, __args);
			} finally {
			}
		}


		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='addEndPage' and count(parameter)=0]"
		[Register ("addEndPage", "()V", "")]
		public unsafe void AddEndPage ()
		{
			try {
				// Forwards to Java addEndPage with no arguments.
				_members.InstanceMethods.InvokeAbstractVoidMethod ("addEndPage.()V", this, null);
			} finally {
			}
		}


		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='addFeedLine' and count(parameter)=1 and parameter[1][@type='int']]"
		[Register ("addFeedLine", "(I)V", "")]
		public unsafe void AddFeedLine (int number)
		{
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				// number is sent as one jint; any limits on it are applied in Java, not here.
				__args [0] = new JniArgumentValue (number);
				_members.InstanceMethods.InvokeAbstractVoidMethod ("addFeedLine.(I)V", this, __args);
			} finally {
			}
		}


		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='addImage' and count(parameter)=5 and parameter[1][@type='android.graphics.Bitmap'] and parameter[2][@type='int'] and parameter[3][@type='int'] and parameter[4][@type='int'] and parameter[5][@type='int']]"
		[Register ("addImage", "(Landroid/graphics/Bitmap;IIII)V", "")]
		public unsafe void AddImage (global::Android.Graphics.Bitmap data, int x, int y, int width, int height)
		{
			// Five slots match (Landroid/graphics/Bitmap;IIII)V: the Bitmap handle, then x, y,
			// width and height as jints.
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [5];
				// A null Bitmap is sent as a Java null. Otherwise its JNI handle is read through
				// IJavaObject.
				__args [0] = new JniArgumentValue ((data == null) ? IntPtr.Zero : ((global::Android.Runtime.IJavaObject) data).Handle);
				__args [1] = new JniArgumentValue (x);
				__args [2] = new JniArgumentValue (y);
				__args [3] = new JniArgumentValue (width);
				__args [4] = new JniArgumentValue (height);
				_members.InstanceMethods.InvokeAbstractVoidMethod ("addImage.(Landroid/graphics/Bitmap;IIII)V", this, __args);
			} finally {
			}
		}


		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='addImage' and count(parameter)=10 and parameter[1][@type='android.graphics.Bitmap'] and parameter[2][@type='int'] and parameter[3][@type='int'] and parameter[4][@type='int'] and parameter[5][@type='int'] and parameter[6][@type='int'] and parameter[7][@type='int'] and parameter[8][@type='int'] and parameter[9][@type='double'] and parameter[10][@type='int']]"
		[Register ("addImage", "(Landroid/graphics/Bitmap;IIIIIIIDI)V", "")]
		public unsafe void AddImage (global::Android.Graphics.Bitmap data, int x, int y, int width, int height, int color, int mode, int halftone, double brightness, int compress)
		{
			try {
				// Ten slots match (Landroid/graphics/Bitmap;IIIIIIIDI)V. The Bitmap goes in slot 0
				// and seven jints from x to halftone in slots 1 to 7. brightness is the only
				// jdouble, in slot 8, and compress is a jint in slot 9. Moving brightness to
				// another slot would break the D position in the signature.
				JniArgumentValue* __args = stackalloc JniArgumentValue [10];
				__args [0] = new JniArgumentValue ((data == null) ? IntPtr.Zero : ((global::Android.Runtime.IJavaObject) data).Handle);
				__args [1] = new JniArgumentValue (x);
				__args [2] = new JniArgumentValue (y);
				__args [3] = new JniArgumentValue (width);
				__args [4] = new JniArgumentValue (height);
				__args [5] = new JniArgumentValue (color);
				__args [6] = new JniArgumentValue (mode);
				__args [7] = new JniArgumentValue (halftone);
				// JniArgumentValue(double) stores a jdouble, which is what the D in the signature
				// requires.
				__args [8] = new JniArgumentValue (brightness);
				__args [9] = new JniArgumentValue (compress);
				_members.InstanceMethods.InvokeAbstractVoidMethod ("addImage.(Landroid/graphics/Bitmap;IIIIIIIDI)V", this, __args);
			} finally {
			}
		}


		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='addPageDirection' and count(parameter)=1 and parameter[1][@type='int']]"
		[Register ("addPageDirection", "(I)V", "")]
		public unsafe void AddPageDirection (int direction)
		{
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				// direction is forwarded as a single jint.
				__args [0] = new JniArgumentValue (direction);
				_members.InstanceMethods.InvokeAbstractVoidMethod ("addPageDirection.(I)V", this, __args);
			} finally {
			}
		}


		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='addText' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
		[Register ("addText", "(Ljava/lang/String;)V", "")]
		public unsafe void AddText (string text)
		{
			// text becomes a Java string held by a local reference, which is released in finally
			// after addText returns or throws.
			var native_text = JNIEnv.NewString (text);
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				__args [0] = new JniArgumentValue (native_text);
				_members.InstanceMethods.InvokeAbstractVoidMethod ("addText.(Ljava/lang/String;)V", this, __args);
			} finally {
				JNIEnv.DeleteLocalRef (native_text);
			}
		}


		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='addTextAlign' and count(parameter)=1 and parameter[1][@type='int']]"
		[Register ("addTextAlign", "(I)V", "")]
		public unsafe void AddTextAlign (int align)
		{
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				// align is forwarded unchanged as a single jint.
				__args [0] = new JniArgumentValue (align);
				_members.InstanceMethods.InvokeAbstractVoidMethod ("addTextAlign.(I)V", this, __args);
			} finally {
			}
		}


		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='addTextSize' and count(parameter)=2 and parameter[1][@type='int'] and parameter[2][@type='int']]"
		[Register ("addTextSize", "(II)V", "")]
		public unsafe void AddTextSize (int width, int height)
		{
			try {
				// width then height, in the order of (II)V.
				JniArgumentValue* __args = stackalloc JniArgumentValue [2];
				__args [0] = new JniArgumentValue (width);
				__args [1] = new JniArgumentValue (height);
				_members.InstanceMethods.InvokeAbstractVoidMethod ("addTextSize.(II)V", this, __args);
			} finally {
			}
		}


		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='canPrint' and count(parameter)=1 and parameter[1][@type='com.synelio.epsonsdk.PrinterStatus']]"
		[Register ("canPrint", "(Lcom/synelio/epsonsdk/PrinterStatus;)Z", "")]
		public unsafe bool CanPrint (global::Com.Synelio.Epsonsdk.PrinterStatus status)
		{
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				// A null status is sent as a Java null; otherwise the PrinterStatus peer's JNI
				// handle is passed.
				__args [0] = new JniArgumentValue ((status == null) ? IntPtr.Zero : ((global::Java.Lang.Object) status).Handle);
				// The Java boolean result is returned unchanged.
				var __rm = _members.InstanceMethods.InvokeAbstractBooleanMethod ("canPrint.(Lcom/synelio/epsonsdk/PrinterStatus;)Z", this, __args);
				return __rm;
			} finally {
			}
		}


		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='clearCommandBuffer' and count(parameter)=0]"
		[Register ("clearCommandBuffer", "()V", "")]
		public unsafe void ClearCommandBuffer ()
		{
			try {
				// Forwards to Java clearCommandBuffer with no arguments.
				_members.InstanceMethods.InvokeAbstractVoidMethod ("clearCommandBuffer.()V", this, null);
			} finally {
			}
		}


		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='connect' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
		[Register ("connect", "(Ljava/lang/String;)Z", "")]
		public unsafe bool Connect (string target)
		{
			// target becomes a Java string for this call only and is released in finally, even if
			// connect throws.
			var native_target = JNIEnv.NewString (target);
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				__args [0] = new JniArgumentValue (native_target);
				// Returns Java's boolean result from connect unchanged.
				var __rm = _members.InstanceMethods.InvokeAbstractBooleanMethod ("connect.(Ljava/lang/String;)Z", this, __args);
				return __rm;
			} finally {
				JNIEnv.DeleteLocalRef (native_target);
			}
		}


		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='destroy' and count(parameter)=0]"
		[Register ("destroy", "()V", "")]
		public unsafe void Destroy ()
		{
			try {
				// Only the Java destroy method runs. This managed peer keeps its handle and is not
				// disposed by this call.
				_members.InstanceMethods.InvokeAbstractVoidMethod ("destroy.()V", this, null);
			} finally {
			}
		}


		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='disconnect' and count(parameter)=0]"
		[Register ("disconnect", "()V", "")]
		public unsafe void Disconnect ()
		{
			try {
				// Forwards to Java disconnect with no arguments.
				_members.InstanceMethods.InvokeAbstractVoidMethod ("disconnect.()V", this, null);
			} finally {
			}
		}


		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='forceRecover' and count(parameter)=0]"
		[Register ("forceRecover", "()V", "")]
		public unsafe void ForceRecover ()
		{
			try {
				// Forwards to Java forceRecover with no arguments.
				_members.InstanceMethods.InvokeAbstractVoidMethod ("forceRecover.()V", this, null);
			} finally {
			}
		}


		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='forceReset' and count(parameter)=0]"
		[Register ("forceReset", "()V", "")]
		public unsafe void ForceReset ()
		{
			try {
				// Forwards to Java forceReset with no arguments.
				_members.InstanceMethods.InvokeAbstractVoidMethod ("forceReset.()V", this, null);
			} finally {
			}
		}


		// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.epsonsdk']/class[@name='EpsonPrinter']/method[@name='sendToPrinter' and count(parameter)=0]"
		[Register ("sendToPrinter", "()V", "")]
		public unsafe void SendToPrinter ()
		{
			try {
				// Forwards to Java sendToPrinter with no arguments. Any commands queued by earlier
				// add calls are held on the Java side, not in this wrapper.
				_members.InstanceMethods.InvokeAbstractVoidMethod ("sendToPrinter.()V", this, null);
			} finally {
			}
		}

	}
}
