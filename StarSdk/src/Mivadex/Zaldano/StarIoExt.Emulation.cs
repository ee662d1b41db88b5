/*
 * Exposes the Java enum StarIoExt$Emulation to C#, one static property per constant: EscPos,
 * EscPosMobile, None, StarDotImpact, StarGraphic, StarLine, StarPRNT and StarPRNTL. Each getter
 * reads its Java static field through JNI, then wraps the returned reference in a managed
 * Emulation. ValueOf maps a constant name to its wrapper, and Values returns all constants as one
 * array. Every member resolves ids through the _members table bound to the Java class name. These
 * values are what callers pass to StarIoExt.CreateCommandBuilder, which sends the wrapped Java
 * handle on to the Java side.
 */
using System;
using Android.Runtime;

namespace Com.Mivadex.Zaldano {
	public partial class StarIoExt {
		// Metadata.xml XPath class reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.Emulation']"
		[global::Android.Runtime.Register ("com/mivadex/zaldano/StarIoExt$Emulation", DoNotGenerateAcw=true)]
		public sealed partial class Emulation : global::Java.Lang.Enum {
			/// <summary>
			/// Lookup table for the Java class named here. Every field and method id in this enum
			/// is resolved through it, so this name must match the Java class exactly.
			/// </summary>
			internal static readonly global::Java.Interop.JniPeerMembers _members = new XAPeerMembers ("com/mivadex/zaldano/StarIoExt$Emulation", typeof (Emulation));

			internal static IntPtr class_ref {
				get {
					// Class handle from the shared table, not a separate lookup.
					return _members.JniPeerType.PeerReference.Handle;
				}
			}

			public override global::Java.Interop.JniPeerMembers JniPeerMembers {
				get {
					// Makes runtime calls on any Emulation constant use this class's table rather
					// than the base enum's.
					return _members;
				}
			}

			protected override IntPtr ThresholdClass {
				// Class handle and managed type both come from _members and so refer to the same
				// binding.
				get { return _members.JniPeerType.PeerReference.Handle; }
			}

			protected override global::System.Type ThresholdType {
				get { return _members.ManagedPeerType; }
			}

			/// <summary>
			/// Wraps an existing Java constant; the transfer argument says whether the wrapper
			/// takes ownership of the reference.
			/// </summary>
			internal Emulation (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer)
			{
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.Emulation']/field[@name='EscPos']"
			[Register ("EscPos")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.Emulation EscPos {
				get {
					// Id format is field name, a dot, then the JNI descriptor: here EscPos of type
					// Lcom/mivadex/zaldano/StarIoExt$Emulation;.
					const string __id = "EscPos.Lcom/mivadex/zaldano/StarIoExt$Emulation;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					// TransferLocalRef gives the local reference from the field read to GetObject,
					// so the getter does not delete it itself.
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.Emulation> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.Emulation']/field[@name='EscPosMobile']"
			[Register ("EscPosMobile")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.Emulation EscPosMobile {
				get {
					// EscPosMobile is a distinct Java field from EscPos; only the name before the
					// dot tells them apart.
					const string __id = "EscPosMobile.Lcom/mivadex/zaldano/StarIoExt$Emulation;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.Emulation> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.Emulation']/field[@name='None']"
			[Register ("None")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.Emulation None {
				get {
					// Each access reads the Java field again; nothing is stored in this class.
					const string __id = "None.Lcom/mivadex/zaldano/StarIoExt$Emulation;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.Emulation> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.Emulation']/field[@name='StarDotImpact']"
			[Register ("StarDotImpact")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.Emulation StarDotImpact {
				get {
					const string __id = "StarDotImpact.Lcom/mivadex/zaldano/StarIoExt$Emulation;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.Emulation> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.Emulation']/field[@name='StarGraphic']"
			[Register ("StarGraphic")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.Emulation StarGraphic {
				get {
					// The C# property name matches the Java field name here, but the id string is
					// what selects the field.
					const string __id = "StarGraphic.Lcom/mivadex/zaldano/StarIoExt$Emulation;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.Emulation> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.Emulation']/field[@name='StarLine']"
			[Register ("StarLine")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.Emulation StarLine {
				get {
					const string __id = "StarLine.Lcom/mivadex/zaldano/StarIoExt$Emulation;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.Emulation> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.Emulation']/field[@name='StarPRNT']"
			[Register ("StarPRNT")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.Emulation StarPRNT {
				get {
					// StarPRNT and StarPRNTL differ only by the final letter. Any change to one id
					// must leave the other untouched, or both properties would read the same
					// constant.
					const string __id = "StarPRNT.Lcom/mivadex/zaldano/StarIoExt$Emulation;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.Emulation> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.Emulation']/field[@name='StarPRNTL']"
			[Register ("StarPRNTL")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.Emulation StarPRNTL {
				get {
					// Field StarPRNTL, the last constant exposed as a property.
					const string __id = "StarPRNTL.Lcom/mivadex/zaldano/StarIoExt$Emulation;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.Emulation> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}
			
			// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.Emulation']/method[@name='valueOf' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
			[Register ("valueOf", "(Ljava/lang/String;)Lcom/mivadex/zaldano/StarIoExt$Emulation;", "")]
			public static unsafe global::Com.Mivadex.Zaldano.StarIoExt.Emulation ValueOf (string p0)
			{
				// One java.lang.String parameter, returning an Emulation.
				const string __id = "valueOf.(Ljava/lang/String;)Lcom/mivadex/zaldano/StarIoExt$Emulation;";
				// Java string copy of the argument. It is a local reference, so the finally block
				// deletes it whether or not the call throws.
				var p0_ptr = global::Android.Runtime.JNIEnv.NewString (p0);
				try {
					// A single stack slot holds the one argument; it needs no cleanup and is valid
					// only inside this method.
					global::Java.Interop.JniArgumentValue* __args = stackalloc global::Java.Interop.JniArgumentValue [1];
					__args [0] = new global::Java.Interop.JniArgumentValue (p0_ptr);
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, __args);
					// Wraps the returned constant and consumes its local reference.
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.Emulation> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
				} finally {
					global::Android.Runtime.JNIEnv.DeleteLocalRef (p0_ptr);
				}
			}

			// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.Emulation']/method[@name='values' and count(parameter)=0]"
			[Register ("values", "()[Lcom/mivadex/zaldano/StarIoExt$Emulation;", "")]
			public static unsafe global::Com.Mivadex.Zaldano.StarIoExt.Emulation[] Values ()
			{
				// No parameters, so null is passed in place of an argument buffer; the leading [
				// in the return type marks an array.
				const string __id = "values.()[Lcom/mivadex/zaldano/StarIoExt$Emulation;";
				try {
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, null);
					// Converts the Java array into a managed Emulation array, wrapping each
					// element, and takes over the array's local reference.
					return (global::Com.Mivadex.Zaldano.StarIoExt.Emulation[]) JNIEnv.GetArray (__rm.Handle, JniHandleOwnership.TransferLocalRef, typeof (global::Com.Mivadex.Zaldano.StarIoExt.Emulation));
				} finally {
				}
			}
		}
	}
}
