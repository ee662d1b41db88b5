/*
 * Exposes the Java enum StarIoExt$CharacterCode to C# as a managed class with one static property
 * per constant. Japanese, None, SimplifiedChinese, Standard and TraditionalChinese each read their
 * Java field on demand and wrap the result. ValueOf maps a constant name to its wrapper, and
 * Values returns every constant in one array. All lookups share the _members table bound to the
 * Java class name. Because the Register attributes and id strings name Java members directly,
 * renaming anything on the Java side means updating both the attribute and the matching id string
 * here.
 */
using System;
using Android.Runtime;

namespace Com.Mivadex.Zaldano {
	public partial class StarIoExt {
		// Metadata.xml XPath class reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.CharacterCode']"
		[global::Android.Runtime.Register ("com/mivadex/zaldano/StarIoExt$CharacterCode", DoNotGenerateAcw=true)]
		public sealed partial class CharacterCode : global::Java.Lang.Enum {
			/// <summary>
			/// Single lookup table for the whole class, keyed by the JNI class name; both the
			/// property getters and the static methods below resolve their ids through it.
			/// </summary>
			internal static readonly global::Java.Interop.JniPeerMembers _members = new XAPeerMembers ("com/mivadex/zaldano/StarIoExt$CharacterCode", typeof (CharacterCode));

			internal static IntPtr class_ref {
				get {
					// Returns the class handle from the shared table instead of looking the class
					// up again.
					return _members.JniPeerType.PeerReference.Handle;
				}
			}

			public override global::Java.Interop.JniPeerMembers JniPeerMembers {
				get {
					// Overrides the base so the runtime uses this class's table, not the one of
					// Java.Lang.Enum.
					return _members;
				}
			}

			protected override IntPtr ThresholdClass {
				// Class handle and managed type both come from _members, so they stay consistent
				// with the registered Java name.
				get { return _members.JniPeerType.PeerReference.Handle; }
			}

			protected override global::System.Type ThresholdType {
				get { return _members.ManagedPeerType; }
			}

			/// <summary>
			/// Lets the runtime wrap an existing Java constant; ownership of the incoming reference
			/// follows the transfer argument.
			/// </summary>
			internal CharacterCode (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer)
			{
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.CharacterCode']/field[@name='Japanese']"
			[Register ("Japanese")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.CharacterCode Japanese {
				get {
					// Field Japanese with JNI descriptor
					// Lcom/mivadex/zaldano/StarIoExt$CharacterCode;, the type of every constant in
					// this enum.
					const string __id = "Japanese.Lcom/mivadex/zaldano/StarIoExt$CharacterCode;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					// The local reference from the field read is handed to GetObject via
					// TransferLocalRef rather than released here.
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.CharacterCode> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.CharacterCode']/field[@name='None']"
			[Register ("None")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.CharacterCode None {
				get {
					// Same pattern as the other constants; only the field name before the dot
					// changes.
					const string __id = "None.Lcom/mivadex/zaldano/StarIoExt$CharacterCode;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.CharacterCode> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.CharacterCode']/field[@name='SimplifiedChinese']"
			[Register ("SimplifiedChinese")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.CharacterCode SimplifiedChinese {
				get {
					// The name before the dot must match the Java field exactly, case included, or
					// the lookup fails.
					const string __id = "SimplifiedChinese.Lcom/mivadex/zaldano/StarIoExt$CharacterCode;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.CharacterCode> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.CharacterCode']/field[@name='Standard']"
			[Register ("Standard")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.CharacterCode Standard {
				get {
					const string __id = "Standard.Lcom/mivadex/zaldano/StarIoExt$CharacterCode;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					// Each getter wraps a fresh read, so callers should not expect this class to
					// cache constants.
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.CharacterCode> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.CharacterCode']/field[@name='TraditionalChinese']"
			[Register ("TraditionalChinese")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.CharacterCode TraditionalChinese {
				get {
					const string __id = "TraditionalChinese.Lcom/mivadex/zaldano/StarIoExt$CharacterCode;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.CharacterCode> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}
			
			// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.CharacterCode']/method[@name='valueOf' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
			[Register ("valueOf", "(Ljava/lang/String;)Lcom/mivadex/zaldano/StarIoExt$CharacterCode;", "")]
			public static unsafe global::Com.Mivadex.Zaldano.StarIoExt.CharacterCode ValueOf (string p0)
			{
				// Signature: takes one java.lang.String and returns a CharacterCode.
				const string __id = "valueOf.(Ljava/lang/String;)Lcom/mivadex/zaldano/StarIoExt$CharacterCode;";
				// Creates a Java string from the argument; it must be deleted after the call,
				// which the finally block does even when the call throws.
				var p0_ptr = global::Android.Runtime.JNIEnv.NewString (p0);
				try {
					// Stack buffer with room for exactly one argument, matching the single
					// parameter in the signature.
					global::Java.Interop.JniArgumentValue* __args = stackalloc global::Java.Interop.JniArgumentValue [1];
					__args [0] = new global::Java.Interop.JniArgumentValue (p0_ptr);
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, __args);
					// Wraps the returned constant and takes over its local reference.
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.CharacterCode> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
				} finally {
					global::Android.Runtime.JNIEnv.DeleteLocalRef (p0_ptr);
				}
			}

			// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.CharacterCode']/method[@name='values' and count(parameter)=0]"
			[Register ("values", "()[Lcom/mivadex/zaldano/StarIoExt$CharacterCode;", "")]
			public static unsafe global::Com.Mivadex.Zaldano.StarIoExt.CharacterCode[] Values ()
			{
				// No parameters, so no argument buffer is allocated and null is passed; the result
				// is an array of CharacterCode.
				const string __id = "values.()[Lcom/mivadex/zaldano/StarIoExt$CharacterCode;";
				try {
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, null);
					// Converts the Java array to a managed CharacterCode array, wrapping each
					// element and consuming the array's local reference.
					return (global::Com.Mivadex.Zaldano.StarIoExt.CharacterCode[]) JNIEnv.GetArray (__rm.Handle, JniHandleOwnership.TransferLocalRef, typeof (global::Com.Mivadex.Zaldano.StarIoExt.CharacterCode));
				} finally {
				}
			}
		}
	}
}
