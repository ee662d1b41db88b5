/*
 * Exposes the Java class StarIoExt to C#. Its static factories take one of the nested enum
 * wrappers, pass that wrapper's Java handle through JNI, and wrap the returned Java object as a
 * command-builder or connect-parser interface. A typical path is to pick Emulation.StarPRNT, pass
 * it to CreateCommandBuilder, and use the returned ICommandBuilder. Every call resolves its method
 * id through the shared _members table bound to the Java class name. The public constructor
 * creates a matching Java instance, while Description reads a static string from Java.
 */
using System;
using Android.Runtime;
using Java.Interop;

namespace Com.Mivadex.Zaldano
{
	[global::Android.Runtime.Register ("com/mivadex/zaldano/StarIoExt", DoNotGenerateAcw=true)]
	public partial class StarIoExt : global::Java.Lang.Object {

		/// <summary>
		/// Lookup table for the outer Java class. The nested enums keep their own tables under the
		/// $ form of this name.
		/// </summary>
		internal static readonly JniPeerMembers _members = new XAPeerMembers ("com/mivadex/zaldano/StarIoExt", typeof (StarIoExt));

		internal static IntPtr class_ref {
			get {
				// Class handle from the shared table, so it matches the class used for every
				// method lookup.
				return _members.JniPeerType.PeerReference.Handle;
			}
		}

		public override global::Java.Interop.JniPeerMembers JniPeerMembers {
			get {
				// Routes runtime calls on instances to this class's table.
				return _members;
			}
		}

		protected override IntPtr ThresholdClass {
			// Class handle and managed type both come from _members, keeping them tied to the
			// registered Java name.
			get { return _members.JniPeerType.PeerReference.Handle; }
		}

		protected override global::System.Type ThresholdType {
			get { return _members.ManagedPeerType; }
		}

		/// <summary>
		/// Wraps an existing Java StarIoExt; the transfer argument says whether this wrapper takes
		/// ownership of the reference.
		/// </summary>
		protected StarIoExt (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer) {}

		[global::Android.Runtime.Register (".ctor", "()V", "")]
		public unsafe StarIoExt () : base (IntPtr.Zero, JniHandleOwnership.DoNotTransfer)
		{
			// A non-zero handle means a Java object is already attached, so creating a second one
			// is skipped.
			if (((global::Java.Lang.Object) this).Handle != IntPtr.Zero)
				return;

			try {
				// JNI signature of the Java no-argument constructor.
				const string __id = "()V";
				// Passing the runtime type rather than StarIoExt lets a managed subclass get a
				// Java instance of its own registered type.
				var __r = _members.InstanceMethods.StartCreateInstance (__id, ((object) this).GetType (), null);
				// The handle is attached before FinishCreateInstance runs the Java constructor, so
				// the wrapper is already bound when that constructor executes.
				SetHandle (__r.Handle, JniHandleOwnership.TransferLocalRef);
				_members.InstanceMethods.FinishCreateInstance (__id, this, null);
			} finally {
			}
		}

		public static unsafe string Description {
			[Register ("getDescription", "()Ljava/lang/String;", "GetGetDescriptionHandler")]
			get {
				// Static getter with no parameters that returns a java.lang.String.
				const string __id = "getDescription.()Ljava/lang/String;";
				try {
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, null);
					// Converts the Java string to a managed string and releases its local
					// reference.
					return JNIEnv.GetString (__rm.Handle, JniHandleOwnership.TransferLocalRef);
				} finally {
				}
			}
		}

		// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt']/method[@name='createBcrConnectParser' and count(parameter)=1 and parameter[1][@type='com.mivadex.zaldano.StarIoExt.BcrModel']]"
		[Register ("createBcrConnectParser", "(Lcom/mivadex/zaldano/StarIoExt$BcrModel;)Lcom/mivadex/zaldano/IPeripheralConnectParser;", "")]
		public static unsafe global::Com.Mivadex.Zaldano.IPeripheralConnectParser CreateBcrConnectParser (global::Com.Mivadex.Zaldano.StarIoExt.BcrModel p0)
		{
			// Takes a BcrModel and returns an IPeripheralConnectParser.
			const string __id = "createBcrConnectParser.(Lcom/mivadex/zaldano/StarIoExt$BcrModel;)Lcom/mivadex/zaldano/IPeripheralConnectParser;";
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				// A null argument is sent as a zero handle, which Java receives as null; otherwise
				// the enum wrapper's Java handle is passed.
				__args [0] = new JniArgumentValue ((p0 == null) ? IntPtr.Zero : ((global::Java.Lang.Object) p0).Handle);
				var __rm = _members.StaticMethods.InvokeObjectMethod (__id, __args);
				// The result is wrapped as the interface type, and GetObject takes over its local
				// reference.
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.IPeripheralConnectParser> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			} finally {
			}
		}

		// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt']/method[@name='createCommandBuilder' and count(parameter)=1 and parameter[1][@type='com.mivadex.zaldano.StarIoExt.Emulation']]"
		[Register ("createCommandBuilder", "(Lcom/mivadex/zaldano/StarIoExt$Emulation;)Lcom/mivadex/zaldano/ICommandBuilder;", "")]
		public static unsafe global::Com.Mivadex.Zaldano.ICommandBuilder CreateCommandBuilder (global::Com.Mivadex.Zaldano.StarIoExt.Emulation p0)
		{
			// Maps an Emulation constant to an ICommandBuilder.
			const string __id = "createCommandBuilder.(Lcom/mivadex/zaldano/StarIoExt$Emulation;)Lcom/mivadex/zaldano/ICommandBuilder;";
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				// Null becomes a zero handle; any other value passes the enum wrapper's underlying
				// Java reference.
				__args [0] = new JniArgumentValue ((p0 == null) ? IntPtr.Zero : ((global::Java.Lang.Object) p0).Handle);
				var __rm = _members.StaticMethods.InvokeObjectMethod (__id, __args);
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.ICommandBuilder> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			} finally {
			}
		}

		// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt']/method[@name='createDisplayCommandBuilder' and count(parameter)=1 and parameter[1][@type='com.mivadex.zaldano.StarIoExt.DisplayModel']]"
		[Register ("createDisplayCommandBuilder", "(Lcom/mivadex/zaldano/StarIoExt$DisplayModel;)Lcom/mivadex/zaldano/IDisplayCommandBuilder;", "")]
		public static unsafe global::Com.Mivadex.Zaldano.IDisplayCommandBuilder CreateDisplayCommandBuilder (global::Com.Mivadex.Zaldano.StarIoExt.DisplayModel p0)
		{
			// Takes a DisplayModel and returns an IDisplayCommandBuilder.
			const string __id = "createDisplayCommandBuilder.(Lcom/mivadex/zaldano/StarIoExt$DisplayModel;)Lcom/mivadex/zaldano/IDisplayCommandBuilder;";
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				__args [0] = new JniArgumentValue ((p0 == null) ? IntPtr.Zero : ((global::Java.Lang.Object) p0).Handle);
				var __rm = _members.StaticMethods.InvokeObjectMethod (__id, __args);
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.IDisplayCommandBuilder> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			} finally {
			}
		}

		// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt']/method[@name='createDisplayConnectParser' and count(parameter)=1 and parameter[1][@type='com.mivadex.zaldano.StarIoExt.DisplayModel']]"
		[Register ("createDisplayConnectParser", "(Lcom/mivadex/zaldano/StarIoExt$DisplayModel;)Lcom/mivadex/zaldano/IPeripheralConnectParser;", "")]
		public static unsafe global::Com.Mivadex.Zaldano.IPeripheralConnectParser CreateDisplayConnectParser (global::Com.Mivadex.Zaldano.StarIoExt.DisplayModel p0)
		{
			// Same DisplayModel input as the display builder, but this one returns an
			// IPeripheralConnectParser.
			const string __id = "createDisplayConnectParser.(Lcom/mivadex/zaldano/StarIoExt$DisplayModel;)Lcom/mivadex/zaldano/IPeripheralConnectParser;";
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				__args [0] = new JniArgumentValue ((p0 == null) ? IntPtr.Zero : ((global::Java.Lang.Object) p0).Handle);
				var __rm = _members.StaticMethods.InvokeObjectMethod (__id, __args);
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.IPeripheralConnectParser> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			} finally {
			}
		}

		// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt']/method[@name='createMelodySpeakerCommandBuilder' and count(parameter)=1 and parameter[1][@type='com.mivadex.zaldano.StarIoExt.MelodySpeakerModel']]"
		[Register ("createMelodySpeakerCommandBuilder", "(Lcom/mivadex/zaldano/StarIoExt$MelodySpeakerModel;)Lcom/mivadex/zaldano/IMelodySpeakerCommandBuilder;", "")]
		public static unsafe global::Com.Mivadex.Zaldano.IMelodySpeakerCommandBuilder CreateMelodySpeakerCommandBuilder (global::Com.Mivadex.Zaldano.StarIoExt.MelodySpeakerModel p0)
		{
			// Maps a MelodySpeakerModel to an IMelodySpeakerCommandBuilder.
			const string __id = "createMelodySpeakerCommandBuilder.(Lcom/mivadex/zaldano/StarIoExt$MelodySpeakerModel;)Lcom/mivadex/zaldano/IMelodySpeakerCommandBuilder;";
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				__args [0] = new JniArgumentValue ((p0 == null) ? IntPtr.Zero : ((global::Java.Lang.Object) p0).Handle);
				var __rm = _members.StaticMethods.InvokeObjectMethod (__id, __args);
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.IMelodySpeakerCommandBuilder> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			} finally {
			}
		}

		// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt']/method[@name='createMelodySpeakerConnectParser' and count(parameter)=1 and parameter[1][@type='com.mivadex.zaldano.StarIoExt.MelodySpeakerModel']]"
		[Register ("createMelodySpeakerConnectParser", "(Lcom/mivadex/zaldano/StarIoExt$MelodySpeakerModel;)Lcom/mivadex/zaldano/IPeripheralConnectParser;", "")]
		public static unsafe global::Com.Mivadex.Zaldano.IPeripheralConnectParser CreateMelodySpeakerConnectParser (global::Com.Mivadex.Zaldano.StarIoExt.MelodySpeakerModel p0)
		{
			// Takes a MelodySpeakerModel and returns the same parser interface as the barcode and
			// display variants.
			const string __id = "createMelodySpeakerConnectParser.(Lcom/mivadex/zaldano/StarIoExt$MelodySpeakerModel;)Lcom/mivadex/zaldano/IPeripheralConnectParser;";
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				__args [0] = new JniArgumentValue ((p0 == null) ? IntPtr.Zero : ((global::Java.Lang.Object) p0).Handle);
				var __rm = _members.StaticMethods.InvokeObjectMethod (__id, __args);
				// Wraps the returned Java object as IPeripheralConnectParser and consumes its
				// local reference.
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.IPeripheralConnectParser> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			} finally {
			}
		}
	}
}
