/*
 * Exposes the Java enum StarIoExt$MelodySpeakerModel to C#, with the constants Fvp10, Mcs10 and
 * None as static properties. Each getter reads a Java static field through JNI and wraps it as a
 * managed MelodySpeakerModel. ValueOf and Values call the enum's own Java lookup methods. All
 * lookups go through the _members table bound to the Java class name. The constants are what
 * callers pass to StarIoExt.CreateMelodySpeakerCommandBuilder and
 * CreateMelodySpeakerConnectParser.
 */
using System;
using Android.Runtime;

namespace Com.Mivadex.Zaldano {
	public partial class StarIoExt {
		// Metadata.xml XPath class reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.MelodySpeakerModel']"
		[global::Android.Runtime.Register ("com/mivadex/zaldano/StarIoExt$MelodySpeakerModel", DoNotGenerateAcw=true)]
		public sealed partial class MelodySpeakerModel : global::Java.Lang.Enum {
			/// <summary>
			/// Binds the wrapper to the Java class by JNI name; every id below is resolved against
			/// this single table.
			/// </summary>
			internal static readonly global::Java.Interop.JniPeerMembers _members = new XAPeerMembers ("com/mivadex/zaldano/StarIoExt$MelodySpeakerModel", typeof (MelodySpeakerModel));

			internal static IntPtr class_ref {
				get {
					// Class handle taken from the shared table so it always matches the lookup
					// class.
					return _members.JniPeerType.PeerReference.Handle;
				}
			}

			public override global::Java.Interop.JniPeerMembers JniPeerMembers {
				get {
					// Points the runtime at this class's table instead of the base enum's.
					return _members;
				}
			}

			protected override IntPtr ThresholdClass {
				// Both threshold values come from _members, so they stay in step with the
				// registered class name.
				get { return _members.JniPeerType.PeerReference.Handle; }
			}

			protected override global::System.Type ThresholdType {
				get { return _members.ManagedPeerType; }
			}

			/// <summary>
			/// Used when an existing Java constant must be wrapped; ownership of the reference
			/// follows the transfer argument.
			/// </summary>
			internal MelodySpeakerModel (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer)
			{
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.MelodySpeakerModel']/field[@name='FVP10']"
			[Register ("FVP10")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.MelodySpeakerModel Fvp10 {
				get {
					// Field FVP10 with the enum's JNI type descriptor; the C# property Fvp10
					// differs in case, so the id string is what selects the field.
					const string __id = "FVP10.Lcom/mivadex/zaldano/StarIoExt$MelodySpeakerModel;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					// Passing TransferLocalRef lets GetObject take over the local reference
					// returned by the field read.
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.MelodySpeakerModel> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.MelodySpeakerModel']/field[@name='MCS10']"
			[Register ("MCS10")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.MelodySpeakerModel Mcs10 {
				get {
					// Same lookup as above with field MCS10; only the name before the dot differs.
					const string __id = "MCS10.Lcom/mivadex/zaldano/StarIoExt$MelodySpeakerModel;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.MelodySpeakerModel> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.MelodySpeakerModel']/field[@name='None']"
			[Register ("None")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.MelodySpeakerModel None {
				get {
					const string __id = "None.Lcom/mivadex/zaldano/StarIoExt$MelodySpeakerModel;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					// Re-read from Java on every access; nothing is stored in this class.
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.MelodySpeakerModel> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}
			
			// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.MelodySpeakerModel']/method[@name='valueOf' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
			[Register ("valueOf", "(Ljava/lang/String;)Lcom/mivadex/zaldano/StarIoExt$MelodySpeakerModel;", "")]
			public static unsafe global::Com.Mivadex.Zaldano.StarIoExt.MelodySpeakerModel ValueOf (string p0)
			{
				// Takes one java.lang.String and returns a MelodySpeakerModel.
				const string __id = "valueOf.(Ljava/lang/String;)Lcom/mivadex/zaldano/StarIoExt$MelodySpeakerModel;";
				// Java string local reference for the argument; the finally block deletes it even
				// if the call throws.
				var p0_ptr = global::Android.Runtime.JNIEnv.NewString (p0);
				try {
					// One stack slot for the single argument named in the signature.
					global::Java.Interop.JniArgumentValue* __args = stackalloc global::Java.Interop.JniArgumentValue [1];
					__args [0] = new global::Java.Interop.JniArgumentValue (p0_ptr);
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, __args);
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.MelodySpeakerModel> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
				} finally {
					global::Android.Runtime.JNIEnv.DeleteLocalRef (p0_ptr);
				}
			}

			// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.MelodySpeakerModel']/method[@name='values' and count(parameter)=0]"
			[Register ("values", "()[Lcom/mivadex/zaldano/StarIoExt$MelodySpeakerModel;", "")]
			public static unsafe global::Com.Mivadex.Zaldano.StarIoExt.MelodySpeakerModel[] Values ()
			{
				// No parameters and an array return, so null is passed instead of an argument
				// buffer.
				const string __id = "values.()[Lcom/mivadex/zaldano/StarIoExt$MelodySpeakerModel;";
				try {
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, null);
					// Builds a managed array from the Java array, wrapping each element and
					// consuming the array's local reference.
					return (global::Com.Mivadex.Zaldano.StarIoExt.MelodySpeakerModel[]) JNIEnv.GetArray (__rm.Handle, JniHandleOwnership.TransferLocalRef, typeof (global::Com.Mivadex.Zaldano.StarIoExt.MelodySpeakerModel));
				} finally {
				}
			}
		}
	}
}
