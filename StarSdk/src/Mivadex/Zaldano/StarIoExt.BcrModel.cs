/*
 * Wraps a Java enum nested in StarIoExt so C# code can use its constants. Each static property
 * reads one constant from the Java class through JNI and returns it as a managed BcrModel. ValueOf
 * and Values forward to the Java enum's own lookup methods. Every member resolves its field or
 * method id through the one shared _members table, which is bound to the Java class name given
 * below. That name and the Register strings must therefore match the Java side exactly.
 */
using System;
using Android.Runtime;

namespace Com.Mivadex.Zaldano {
	public partial class StarIoExt {
		// Metadata.xml XPath class reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.BcrModel']"
		[global::Android.Runtime.Register ("com/mivadex/zaldano/StarIoExt$BcrModel", DoNotGenerateAcw=true)]
		public sealed partial class BcrModel : global::Java.Lang.Enum {
			/// <summary>
			/// Binds to the Java class by its JNI name, where $ separates the nested enum from
			/// StarIoExt. Every field and method id in this class is resolved against it, so a
			/// wrong name breaks all members at once.
			/// </summary>
			internal static readonly global::Java.Interop.JniPeerMembers _members = new XAPeerMembers ("com/mivadex/zaldano/StarIoExt$BcrModel", typeof (BcrModel));

			internal static IntPtr class_ref {
				get {
					// Raw JNI handle of the Java class, taken from the same _members so it always
					// agrees with the class used for lookups.
					return _members.JniPeerType.PeerReference.Handle;
				}
			}

			/// <summary>
			/// Hands the runtime the shared lookup table, so instance work on any constant goes
			/// through the same class binding.
			/// </summary>
			public override global::Java.Interop.JniPeerMembers JniPeerMembers {
				get {
					return _members;
				}
			}

			protected override IntPtr ThresholdClass {
				get { return _members.JniPeerType.PeerReference.Handle; }
			}

			protected override global::System.Type ThresholdType {
				get { return _members.ManagedPeerType; }
			}

			/// <summary>
			/// Used when a Java reference to a constant has to be wrapped; the transfer value tells
			/// the base class whether this wrapper now owns that reference.
			/// </summary>
			internal BcrModel (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer)
			{
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.BcrModel']/field[@name='DS9208']"
			[Register ("DS9208")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.BcrModel Ds9208 {
				get {
					// The id is the Java field name, a dot, then its JNI type descriptor: field
					// DS9208 of type Lcom/mivadex/zaldano/StarIoExt$BcrModel;.
					const string __id = "DS9208.Lcom/mivadex/zaldano/StarIoExt$BcrModel;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					// TransferLocalRef passes the local reference from the field read to
					// GetObject, which takes charge of it, so no explicit delete follows here.
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.BcrModel> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.BcrModel']/field[@name='None']"
			[Register ("None")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.BcrModel None {
				get {
					const string __id = "None.Lcom/mivadex/zaldano/StarIoExt$BcrModel;";
			
					// Queried on every access; this class keeps no copy of the constant.
					var __v = _members.StaticFields.GetObjectValue (__id);
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.BcrModel> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.BcrModel']/field[@name='POP1']"
			[Register ("POP1")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.BcrModel Pop1 {
				get {
					const string __id = "POP1.Lcom/mivadex/zaldano/StarIoExt$BcrModel;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.BcrModel> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}
			
			// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.BcrModel']/method[@name='valueOf' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
			[Register ("valueOf", "(Ljava/lang/String;)Lcom/mivadex/zaldano/StarIoExt$BcrModel;", "")]
			public static unsafe global::Com.Mivadex.Zaldano.StarIoExt.BcrModel ValueOf (string p0)
			{
				// Method name, a dot, then the signature: one java.lang.String parameter returning
				// a BcrModel.
				const string __id = "valueOf.(Ljava/lang/String;)Lcom/mivadex/zaldano/StarIoExt$BcrModel;";
				// Copies the managed string into a new Java string local reference; the finally
				// block deletes it whether the call returns or throws.
				var p0_ptr = global::Android.Runtime.JNIEnv.NewString (p0);
				try {
					// One stack slot for the single string argument; it needs no freeing and lives
					// only for this call.
					global::Java.Interop.JniArgumentValue* __args = stackalloc global::Java.Interop.JniArgumentValue [1];
					__args [0] = new global::Java.Interop.JniArgumentValue (p0_ptr);
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, __args);
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.BcrModel> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
				} finally {
					global::Android.Runtime.JNIEnv.DeleteLocalRef (p0_ptr);
				}
			}

			// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.BcrModel']/method[@name='values' and count(parameter)=0]"
			[Register ("values", "()[Lcom/mivadex/zaldano/StarIoExt$BcrModel;", "")]
			public static unsafe global::Com.Mivadex.Zaldano.StarIoExt.BcrModel[] Values ()
			{
				// Empty parentheses mean no parameters, so null is passed instead of an argument
				// buffer; the [ marks an array return.
				const string __id = "values.()[Lcom/mivadex/zaldano/StarIoExt$BcrModel;";
				try {
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, null);
					// GetArray builds a managed BcrModel array from the Java array, wrapping each
					// element, and takes over the array's local reference.
					return (global::Com.Mivadex.Zaldano.StarIoExt.BcrModel[]) JNIEnv.GetArray (__rm.Handle, JniHandleOwnership.TransferLocalRef, typeof (global::Com.Mivadex.Zaldano.StarIoExt.BcrModel));
				} finally {
				}
			}
		}
	}
}
