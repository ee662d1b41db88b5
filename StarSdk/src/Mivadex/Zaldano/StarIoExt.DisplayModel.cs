/*
 * Exposes the Java enum StarIoExt$DisplayModel to C#, with the constants None and Scd222 as static
 * properties. Each property reads its Java field through JNI and wraps the result. ValueOf looks a
 * constant up by its Java name, and Values returns them all. Every member resolves its id through
 * the _members table bound to the Java class name.
 */
using System;
using Android.Runtime;

namespace Com.Mivadex.Zaldano {
	public partial class StarIoExt {
		// Metadata.xml XPath class reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.DisplayModel']"
		[global::Android.Runtime.Register ("com/mivadex/zaldano/StarIoExt$DisplayModel", DoNotGenerateAcw=true)]
		public sealed partial class DisplayModel : global::Java.Lang.Enum {
			/// <summary>
			/// Binds this wrapper to the Java class by JNI name; all field and method ids below are
			/// looked up in this one table.
			/// </summary>
			internal static readonly global::Java.Interop.JniPeerMembers _members = new XAPeerMembers ("com/mivadex/zaldano/StarIoExt$DisplayModel", typeof (DisplayModel));

			internal static IntPtr class_ref {
				get {
					// Class handle from the shared table, so it matches the class used for every
					// lookup.
					return _members.JniPeerType.PeerReference.Handle;
				}
			}

			public override global::Java.Interop.JniPeerMembers JniPeerMembers {
				get {
					return _members;
				}
			}

			protected override IntPtr ThresholdClass {
				// Reports the same Java class that _members is bound to.
				get { return _members.JniPeerType.PeerReference.Handle; }
			}

			protected override global::System.Type ThresholdType {
				get { return _members.ManagedPeerType; }
			}

			/// <summary>
			/// Runtime entry point for wrapping an existing Java reference; the transfer argument
			/// decides who owns it.
			/// </summary>
			internal DisplayModel (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer)
			{
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.DisplayModel']/field[@name='None']"
			[Register ("None")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.DisplayModel None {
				get {
					// The id is the field name None followed by the JNI descriptor of the enum
					// type.
					const string __id = "None.Lcom/mivadex/zaldano/StarIoExt$DisplayModel;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					// GetObject takes over the local reference from the field read, since
					// TransferLocalRef is passed.
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.DisplayModel> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.DisplayModel']/field[@name='SCD222']"
			[Register ("SCD222")]
			public static global::Com.Mivadex.Zaldano.StarIoExt.DisplayModel Scd222 {
				get {
					// The Java field is SCD222; the C# property keeps that name but in different
					// casing, so the id string, not the property name, selects the field.
					const string __id = "SCD222.Lcom/mivadex/zaldano/StarIoExt$DisplayModel;";
			
					var __v = _members.StaticFields.GetObjectValue (__id);
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.DisplayModel> (__v.Handle, JniHandleOwnership.TransferLocalRef);
				}
			}
			
			// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.DisplayModel']/method[@name='valueOf' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
			[Register ("valueOf", "(Ljava/lang/String;)Lcom/mivadex/zaldano/StarIoExt$DisplayModel;", "")]
			public static unsafe global::Com.Mivadex.Zaldano.StarIoExt.DisplayModel ValueOf (string p0)
			{
				// One java.lang.String parameter, returning a DisplayModel.
				const string __id = "valueOf.(Ljava/lang/String;)Lcom/mivadex/zaldano/StarIoExt$DisplayModel;";
				// Java copy of the argument string; the finally block deletes this local reference
				// even when the call throws.
				var p0_ptr = global::Android.Runtime.JNIEnv.NewString (p0);
				try {
					// Stack buffer for the one argument the signature takes.
					global::Java.Interop.JniArgumentValue* __args = stackalloc global::Java.Interop.JniArgumentValue [1];
					__args [0] = new global::Java.Interop.JniArgumentValue (p0_ptr);
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, __args);
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.StarIoExt.DisplayModel> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
				} finally {
					global::Android.Runtime.JNIEnv.DeleteLocalRef (p0_ptr);
				}
			}

			// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='StarIoExt.DisplayModel']/method[@name='values' and count(parameter)=0]"
			[Register ("values", "()[Lcom/mivadex/zaldano/StarIoExt$DisplayModel;", "")]
			public static unsafe global::Com.Mivadex.Zaldano.StarIoExt.DisplayModel[] Values ()
			{
				// No parameters and an array return, so null stands in for the argument buffer.
				const string __id = "values.()[Lcom/mivadex/zaldano/StarIoExt$DisplayModel;";
				try {
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, null);
					// Builds a managed DisplayModel array from the Java array, wrapping each
					// element.
					return (global::Com.Mivadex.Zaldano.StarIoExt.DisplayModel[]) JNIEnv.GetArray (__rm.Handle, JniHandleOwnership.TransferLocalRef, typeof (global::Com.Mivadex.Zaldano.StarIoExt.DisplayModel));
				} finally {
				}
			}
		}
	}
}
