/*
 * Makes a Java constants class and three of its nested Java enums usable from C# through JNI. The
 * string and int constants are compiled into C#, so reading them never calls into Java. Every enum
 * member, ValueOf, Values and To... method makes a fresh JNI call through the static _members
 * table of its own class, so each needs a working Java runtime. The To... methods send a value to
 * a Java static method and return the matching command-builder type. The Java constants are fixed
 * in place, but each read still wraps a new local reference. The overrides on each class tie the
 * runtime to that same _members table, so a Java object of that class is matched to the right
 * managed wrapper.
 */
using System;
using Android.Runtime;
using Java.Interop;

namespace Com.Synelio.Starmicrosdk {
	// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']"
	[global::Android.Runtime.Register ("com/synelio/starmicrosdk/StarConstant", DoNotGenerateAcw=true)]
	public class StarConstant : global::Java.Lang.Object {
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/field[@name='IF_TYPE_BLUETOOTH']"
		[Register ("IF_TYPE_BLUETOOTH")]
		public const string IfTypeBluetooth = (string) "BT:";
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/field[@name='IF_TYPE_ETHERNET']"
		[Register ("IF_TYPE_ETHERNET")]
		public const string IfTypeEthernet = (string) "TCP:";
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/field[@name='IF_TYPE_MANUAL']"
		[Register ("IF_TYPE_MANUAL")]
		public const string IfTypeManual = (string) "Manual:";
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/field[@name='IF_TYPE_USB']"
		[Register ("IF_TYPE_USB")]
		public const string IfTypeUsb = (string) "USB:";
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/field[@name='LANGUAGE_CJK_UNIFIED_IDEOGRAPH']"
		[Register ("LANGUAGE_CJK_UNIFIED_IDEOGRAPH")]
		public const int LanguageCjkUnifiedIdeograph = (int) 9;
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/field[@name='LANGUAGE_ENGLISH']"
		[Register ("LANGUAGE_ENGLISH")]
		public const int LanguageEnglish = (int) 0;
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/field[@name='LANGUAGE_FRENCH']"
		[Register ("LANGUAGE_FRENCH")]
		public const int LanguageFrench = (int) 2;
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/field[@name='LANGUAGE_GERMAN']"
		[Register ("LANGUAGE_GERMAN")]
		public const int LanguageGerman = (int) 5;
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/field[@name='LANGUAGE_JAPANESE']"
		[Register ("LANGUAGE_JAPANESE")]
		public const int LanguageJapanese = (int) 1;
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/field[@name='LANGUAGE_PORTUGUESE']"
		[Register ("LANGUAGE_PORTUGUESE")]
		public const int LanguagePortuguese = (int) 3;
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/field[@name='LANGUAGE_RUSSIAN']"
		[Register ("LANGUAGE_RUSSIAN")]
		public const int LanguageRussian = (int) 6;
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/field[@name='LANGUAGE_SIMPLIFIED_CHINESE']"
		[Register ("LANGUAGE_SIMPLIFIED_CHINESE")]
		public const int LanguageSimplifiedChinese = (int) 7;
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/field[@name='LANGUAGE_SPANISH']"
		[Register ("LANGUAGE_SPANISH")]
		public const int LanguageSpanish = (int) 4;
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/field[@name='LANGUAGE_TRADITIONAL_CHINESE']"
		[Register ("LANGUAGE_TRADITIONAL_CHINESE")]
		public const int LanguageTraditionalChinese = (int) 8;
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/field[@name='PAPER_SIZE_DOT_THREE_INCH']"
		[Register ("PAPER_SIZE_DOT_THREE_INCH")]
		public const int PaperSizeDotThreeInch = (int) 210;
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/field[@name='PAPER_SIZE_ESCPOS_THREE_INCH']"
		[Register ("PAPER_SIZE_ESCPOS_THREE_INCH")]
		public const int PaperSizeEscposThreeInch = (int) 512;
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/field[@name='PAPER_SIZE_FOUR_INCH']"
		[Register ("PAPER_SIZE_FOUR_INCH")]
		public const int PaperSizeFourInch = (int) 832;
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/field[@name='PAPER_SIZE_THREE_INCH']"
		[Register ("PAPER_SIZE_THREE_INCH")]
		public const int PaperSizeThreeInch = (int) 576;
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/field[@name='PAPER_SIZE_TWO_INCH']"
		[Register ("PAPER_SIZE_TWO_INCH")]
		public const int PaperSizeTwoInch = (int) 384;

		/// <summary>
		/// Returns the JNI class handle that _members already holds. It is not a new local
		/// reference, so a caller must not delete it.
		/// </summary>
		internal static IntPtr class_ref {
			get {
				return _members.JniPeerType.PeerReference.Handle;
			}
		}

		/// <summary>
		/// Gives the runtime this class's member table, so every field, method and constructor
		/// lookup resolves against the Java StarConstant class named in _members.
		/// </summary>
		public override global::Java.Interop.JniPeerMembers JniPeerMembers {
			get { return _members; }
		}

		/// <summary>
		/// ThresholdClass and ThresholdType come from the same _members entry, so the Java class
		/// handle and the managed type they report always describe the same binding class.
		/// </summary>
		protected override IntPtr ThresholdClass {
			get { return _members.JniPeerType.PeerReference.Handle; }
		}

		/// <summary>
		/// ManagedPeerType is the typeof(StarConstant) passed when _members was built.
		/// </summary>
		protected override global::System.Type ThresholdType {
			get { return _members.ManagedPeerType; }
		}

		/// <summary>
		/// Wraps a Java object that already exists. The transfer value decides whether this wrapper
		/// takes over the given reference or leaves it with the caller. The runtime uses this path
		/// when a Java StarConstant appears in managed code.
		/// </summary>
		protected StarConstant (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer) {}

		// Metadata.xml XPath constructor reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant']/constructor[@name='StarConstant' and count(parameter)=0]"
		[Register (".ctor", "()V", "")]
		public unsafe StarConstant () : base (IntPtr.Zero, JniHandleOwnership.DoNotTransfer)
		{
			// A nonzero Handle means a Java object was already attached before this body ran, so a
			// second Java object is not created.
			if (Handle != IntPtr.Zero)
				return;

			try {
				// The ()V constructor takes no arguments, so a null argument pointer is enough.
				JniArgumentValue* __args = null;
				// GetType() is passed instead of typeof(StarConstant), so the runtime can create
				// the Java class that matches a managed subclass.
				var __r = _members.InstanceMethods.StartCreateInstance ("()V", GetType (), __args);
				// The new object comes back as a local reference. TransferLocalRef makes this
				// wrapper its owner, so it must not be deleted anywhere else.
				SetHandle (__r.Handle, JniHandleOwnership.TransferLocalRef);
				// Finishes building the object attached above. It must run after SetHandle because
				// it works on this wrapper's handle.
				_members.InstanceMethods.FinishCreateInstance ("()V", this, __args);
			} finally {
			}
		}

		/// <summary>
		/// The shared member table for StarConstant, built once when the type is initialized. The
		/// string is the JNI class name with slashes, and it must match the Java class exactly, or
		/// every lookup in this class fails when it is first used.
		/// </summary>
		internal static readonly JniPeerMembers _members = new XAPeerMembers ("com/synelio/starmicrosdk/StarConstant", typeof (StarConstant));

		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.AlignmentPosition']"
		[global::Android.Runtime.Register ("com/synelio/starmicrosdk/StarConstant$AlignmentPosition", DoNotGenerateAcw=true)]
		public sealed class AlignmentPosition : global::Java.Lang.Enum {


			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.AlignmentPosition']/field[@name='Center']"
			[Register ("Center")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.AlignmentPosition Center {
				get {
					// Reads the Java static field on every call. The id is the field name, a dot,
					// and its JNI type signature. GetObject takes over the returned local
					// reference and gives back the managed wrapper for that Java enum constant.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.AlignmentPosition> (_members.StaticFields.GetObjectValue ("Center.Lcom/synelio/starmicrosdk/StarConstant$AlignmentPosition;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.AlignmentPosition']/field[@name='Left']"
			[Register ("Left")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.AlignmentPosition Left {
				get {
					// Uses the same lookup as Center, with Left as the field name. The field name
					// in the id string must stay exactly as Java declares it.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.AlignmentPosition> (_members.StaticFields.GetObjectValue ("Left.Lcom/synelio/starmicrosdk/StarConstant$AlignmentPosition;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.AlignmentPosition']/field[@name='Right']"
			[Register ("Right")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.AlignmentPosition Right {
				get {
					// Uses the same lookup as Center, with Right as the field name.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.AlignmentPosition> (_members.StaticFields.GetObjectValue ("Right.Lcom/synelio/starmicrosdk/StarConstant$AlignmentPosition;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			/// <summary>
			/// Returns the class handle kept by this nested type's own _members, not by the outer
			/// StarConstant table.
			/// </summary>
			internal static IntPtr class_ref {
				get {
					return _members.JniPeerType.PeerReference.Handle;
				}
			}

			/// <summary>
			/// Points the runtime at the AlignmentPosition table, so lookups go to the nested Java
			/// enum and not to its outer class.
			/// </summary>
			public override global::Java.Interop.JniPeerMembers JniPeerMembers {
				get { return _members; }
			}

			protected override IntPtr ThresholdClass {
				// Reports the same class handle as class_ref, so the runtime and callers see one
				// class for this wrapper.
				get { return _members.JniPeerType.PeerReference.Handle; }
			}

			protected override global::System.Type ThresholdType {
				// Reports the managed type registered in this nested class's _members.
				get { return _members.ManagedPeerType; }
			}

			/// <summary>
			/// Internal, so only the runtime creates these wrappers from Java handles. Managed code
			/// gets values through the static properties, ValueOf or Values.
			/// </summary>
			internal AlignmentPosition (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer) {}


			// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.AlignmentPosition']/method[@name='toAlignmentPosition' and count(parameter)=1 and parameter[1][@type='com.synelio.starmicrosdk.StarConstant.AlignmentPosition']]"
			[Register ("toAlignmentPosition", "(Lcom/synelio/starmicrosdk/StarConstant$AlignmentPosition;)Lcom/mivadex/zaldano/ICommandBuilder$AlignmentPosition;", "")]
			public static unsafe global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition ToAlignmentPosition (global::Com.Synelio.Starmicrosdk.StarConstant.AlignmentPosition local)
			{
				// The id joins the Java method name and its JNI signature with a dot. The
				// signature takes this enum and returns the builder's nested AlignmentPosition
				// enum. If either part stops matching the Java method, the call fails when the id
				// is looked up.
				const string __id = "toAlignmentPosition.(Lcom/synelio/starmicrosdk/StarConstant$AlignmentPosition;)Lcom/mivadex/zaldano/ICommandBuilder$AlignmentPosition;";
				try {
					// One argument slot, allocated on the stack and released when the method
					// returns.
					JniArgumentValue* __args = stackalloc JniArgumentValue [1];
					// A null argument becomes a zero handle, so the Java method receives null.
					// What happens then is up to the Java side.
					__args [0] = new JniArgumentValue ((local == null) ? IntPtr.Zero : ((global::Java.Lang.Object) local).Handle);
					// Calls the Java static method through this class's table. A Java exception
					// thrown there surfaces in managed code.
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, __args);
					// Wraps the returned local reference as the managed builder type and takes
					// ownership of it.
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
				} finally {
				}
			}


			// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.AlignmentPosition']/method[@name='valueOf' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
			[Register ("valueOf", "(Ljava/lang/String;)Lcom/synelio/starmicrosdk/StarConstant$AlignmentPosition;", "")]
			public static unsafe global::Com.Synelio.Starmicrosdk.StarConstant.AlignmentPosition ValueOf (string name)
			{
				// Creates a Java string from name as a local reference. The finally block below
				// releases it.
				IntPtr native_name = JNIEnv.NewString (name);
				// The id uses the standard enum valueOf signature, from a Java String to this enum
				// type.
				const string __id = "valueOf.(Ljava/lang/String;)Lcom/synelio/starmicrosdk/StarConstant$AlignmentPosition;";
				try {
					JniArgumentValue* __args = stackalloc JniArgumentValue [1];
					// The Java string handle is the only argument.
					__args [0] = new JniArgumentValue (native_name);
					// Java's enum valueOf needs the exact constant name, such as "Center". A name
					// that matches no constant, such as "center", makes Java throw
					// IllegalArgumentException, which surfaces here.
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, __args);
					// Wraps the matching constant and takes over the returned local reference.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.AlignmentPosition> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
				} finally {
					// Frees the Java string in every case, including when valueOf throws. The
					// result was already wrapped and does not depend on this string.
					JNIEnv.DeleteLocalRef (native_name);
				}
			}


			// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.AlignmentPosition']/method[@name='values' and count(parameter)=0]"
			[Register ("values", "()[Lcom/synelio/starmicrosdk/StarConstant$AlignmentPosition;", "")]
			public static unsafe global::Com.Synelio.Starmicrosdk.StarConstant.AlignmentPosition[] Values ()
			{
				// The id names Java's standard values method, which takes no arguments and returns
				// an array of this enum type.
				const string __id = "values.()[Lcom/synelio/starmicrosdk/StarConstant$AlignmentPosition;";
				try {
					// No arguments, so null is passed as the argument pointer.
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, null);
					// Java's values() returns a new array on each call, in declaration order.
					// GetArray copies it into a managed array of wrappers and takes over the
					// array's local reference.
					return (global::Com.Synelio.Starmicrosdk.StarConstant.AlignmentPosition[]) JNIEnv.GetArray (__rm.Handle, JniHandleOwnership.TransferLocalRef, typeof (global::Com.Synelio.Starmicrosdk.StarConstant.AlignmentPosition));
				} finally {
				}
			}

			/// <summary>
			/// The $ in the name is the JNI form of a nested Java class. The string must match the
			/// Java binary name exactly.
			/// </summary>
			internal static readonly JniPeerMembers _members = new XAPeerMembers ("com/synelio/starmicrosdk/StarConstant$AlignmentPosition", typeof (AlignmentPosition));
		}
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeSymbology']"
		[global::Android.Runtime.Register ("com/synelio/starmicrosdk/StarConstant$BarcodeSymbology", DoNotGenerateAcw=true)]
		public sealed class BarcodeSymbology : global::Java.Lang.Enum {


			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeSymbology']/field[@name='Code128']"
			[Register ("Code128")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology Code128 {
				get {
					// Reads the Java static field Code128 on each access and wraps it. Like every
					// member here, it makes a JNI call.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology> (_members.StaticFields.GetObjectValue ("Code128.Lcom/synelio/starmicrosdk/StarConstant$BarcodeSymbology;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeSymbology']/field[@name='Code39']"
			[Register ("Code39")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology Code39 {
				get {
					// Uses the same lookup as Code128, with Code39 as the field name.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology> (_members.StaticFields.GetObjectValue ("Code39.Lcom/synelio/starmicrosdk/StarConstant$BarcodeSymbology;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeSymbology']/field[@name='Code93']"
			[Register ("Code93")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology Code93 {
				get {
					// Uses the same lookup as Code128, with Code93 as the field name.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology> (_members.StaticFields.GetObjectValue ("Code93.Lcom/synelio/starmicrosdk/StarConstant$BarcodeSymbology;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeSymbology']/field[@name='ITF']"
			[Register ("ITF")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology Itf {
				get {
					// The C# property is named Itf, but the id must use the Java field name ITF.
					// Renaming the property is fine; changing the string breaks the lookup.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology> (_members.StaticFields.GetObjectValue ("ITF.Lcom/synelio/starmicrosdk/StarConstant$BarcodeSymbology;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeSymbology']/field[@name='JAN13']"
			[Register ("JAN13")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology Jan13 {
				get {
					// The Java field is JAN13 while the property is Jan13. The lookup depends only
					// on the string.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology> (_members.StaticFields.GetObjectValue ("JAN13.Lcom/synelio/starmicrosdk/StarConstant$BarcodeSymbology;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeSymbology']/field[@name='JAN8']"
			[Register ("JAN8")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology Jan8 {
				get {
					// The Java field is JAN8 while the property is Jan8. The lookup depends only
					// on the string.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology> (_members.StaticFields.GetObjectValue ("JAN8.Lcom/synelio/starmicrosdk/StarConstant$BarcodeSymbology;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeSymbology']/field[@name='NW7']"
			[Register ("NW7")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology Nw7 {
				get {
					// The Java field is NW7 while the property is Nw7. The lookup depends only on
					// the string.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology> (_members.StaticFields.GetObjectValue ("NW7.Lcom/synelio/starmicrosdk/StarConstant$BarcodeSymbology;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeSymbology']/field[@name='UPCA']"
			[Register ("UPCA")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology Upca {
				get {
					// The Java field is UPCA while the property is Upca. The lookup depends only
					// on the string.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology> (_members.StaticFields.GetObjectValue ("UPCA.Lcom/synelio/starmicrosdk/StarConstant$BarcodeSymbology;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeSymbology']/field[@name='UPCE']"
			[Register ("UPCE")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology Upce {
				get {
					// The Java field is UPCE while the property is Upce. The lookup depends only
					// on the string.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology> (_members.StaticFields.GetObjectValue ("UPCE.Lcom/synelio/starmicrosdk/StarConstant$BarcodeSymbology;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			/// <summary>
			/// Returns the class handle held by the BarcodeSymbology table.
			/// </summary>
			internal static IntPtr class_ref {
				get {
					return _members.JniPeerType.PeerReference.Handle;
				}
			}

			/// <summary>
			/// Points the runtime at the BarcodeSymbology table.
			/// </summary>
			public override global::Java.Interop.JniPeerMembers JniPeerMembers {
				get { return _members; }
			}

			protected override IntPtr ThresholdClass {
				// Uses the same _members handle as class_ref.
				get { return _members.JniPeerType.PeerReference.Handle; }
			}

			protected override global::System.Type ThresholdType {
				// Reports the managed type registered with this table.
				get { return _members.ManagedPeerType; }
			}

			/// <summary>
			/// Internal, so only the runtime builds these wrappers from Java handles.
			/// </summary>
			internal BarcodeSymbology (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer) {}


			// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeSymbology']/method[@name='toBarcodeSymbology' and count(parameter)=1 and parameter[1][@type='com.synelio.starmicrosdk.StarConstant.BarcodeSymbology']]"
			[Register ("toBarcodeSymbology", "(Lcom/synelio/starmicrosdk/StarConstant$BarcodeSymbology;)Lcom/mivadex/zaldano/ICommandBuilder$BarcodeSymbology;", "")]
			public static unsafe global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology ToBarcodeSymbology (global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology local)
			{
				// The signature maps this enum to the builder's nested BarcodeSymbology enum. Both
				// halves must match the Java method.
				const string __id = "toBarcodeSymbology.(Lcom/synelio/starmicrosdk/StarConstant$BarcodeSymbology;)Lcom/mivadex/zaldano/ICommandBuilder$BarcodeSymbology;";
				try {
					// One argument slot, allocated on the stack.
					JniArgumentValue* __args = stackalloc JniArgumentValue [1];
					// A null symbology becomes a zero handle, so Java receives null.
					__args [0] = new JniArgumentValue ((local == null) ? IntPtr.Zero : ((global::Java.Lang.Object) local).Handle);
					// Calls the Java static method through this class's table.
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, __args);
					// Wraps the returned local reference as the managed builder type and owns it.
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
				} finally {
				}
			}


			// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeSymbology']/method[@name='valueOf' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
			[Register ("valueOf", "(Ljava/lang/String;)Lcom/synelio/starmicrosdk/StarConstant$BarcodeSymbology;", "")]
			public static unsafe global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology ValueOf (string name)
			{
				// Creates a local Java string from name. It is released in finally.
				IntPtr native_name = JNIEnv.NewString (name);
				// The id uses the standard enum valueOf signature.
				const string __id = "valueOf.(Ljava/lang/String;)Lcom/synelio/starmicrosdk/StarConstant$BarcodeSymbology;";
				try {
					JniArgumentValue* __args = stackalloc JniArgumentValue [1];
					// The Java string handle is the only argument.
					__args [0] = new JniArgumentValue (native_name);
					// Java matches the exact constant name, so "ITF" succeeds and "Itf" throws
					// IllegalArgumentException.
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, __args);
					// Wraps the matching constant and takes over its local reference.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
				} finally {
					// Frees the Java string even if valueOf throws.
					JNIEnv.DeleteLocalRef (native_name);
				}
			}


			// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeSymbology']/method[@name='values' and count(parameter)=0]"
			[Register ("values", "()[Lcom/synelio/starmicrosdk/StarConstant$BarcodeSymbology;", "")]
			public static unsafe global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology[] Values ()
			{
				// The id names the no-argument values method for this enum.
				const string __id = "values.()[Lcom/synelio/starmicrosdk/StarConstant$BarcodeSymbology;";
				try {
					// No arguments, so null is passed as the argument pointer.
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, null);
					// Copies Java's new values array into a managed array in declaration order,
					// and takes over the array reference.
					return (global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology[]) JNIEnv.GetArray (__rm.Handle, JniHandleOwnership.TransferLocalRef, typeof (global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeSymbology));
				} finally {
				}
			}

			/// <summary>
			/// The member table for the nested Java class StarConstant$BarcodeSymbology. The name
			/// must match exactly.
			/// </summary>
			internal static readonly JniPeerMembers _members = new XAPeerMembers ("com/synelio/starmicrosdk/StarConstant$BarcodeSymbology", typeof (BarcodeSymbology));
		}
		// Metadata.xml XPath class reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeWidth']"
		[global::Android.Runtime.Register ("com/synelio/starmicrosdk/StarConstant$BarcodeWidth", DoNotGenerateAcw=true)]
		public sealed class BarcodeWidth : global::Java.Lang.Enum {


			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeWidth']/field[@name='Mode1']"
			[Register ("Mode1")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth Mode1 {
				get {
					// Reads the Java static field Mode1 on each access. The id is the field name,
					// a dot, and this enum's JNI type.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth> (_members.StaticFields.GetObjectValue ("Mode1.Lcom/synelio/starmicrosdk/StarConstant$BarcodeWidth;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeWidth']/field[@name='Mode2']"
			[Register ("Mode2")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth Mode2 {
				get {
					// Uses the same lookup as Mode1, with Mode2 as the field name.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth> (_members.StaticFields.GetObjectValue ("Mode2.Lcom/synelio/starmicrosdk/StarConstant$BarcodeWidth;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeWidth']/field[@name='Mode3']"
			[Register ("Mode3")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth Mode3 {
				get {
					// Uses the same lookup as Mode1, with Mode3 as the field name.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth> (_members.StaticFields.GetObjectValue ("Mode3.Lcom/synelio/starmicrosdk/StarConstant$BarcodeWidth;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeWidth']/field[@name='Mode4']"
			[Register ("Mode4")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth Mode4 {
				get {
					// Uses the same lookup as Mode1, with Mode4 as the field name.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth> (_members.StaticFields.GetObjectValue ("Mode4.Lcom/synelio/starmicrosdk/StarConstant$BarcodeWidth;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeWidth']/field[@name='Mode5']"
			[Register ("Mode5")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth Mode5 {
				get {
					// Uses the same lookup as Mode1, with Mode5 as the field name.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth> (_members.StaticFields.GetObjectValue ("Mode5.Lcom/synelio/starmicrosdk/StarConstant$BarcodeWidth;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeWidth']/field[@name='Mode6']"
			[Register ("Mode6")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth Mode6 {
				get {
					// Uses the same lookup as Mode1, with Mode6 as the field name.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth> (_members.StaticFields.GetObjectValue ("Mode6.Lcom/synelio/starmicrosdk/StarConstant$BarcodeWidth;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeWidth']/field[@name='Mode7']"
			[Register ("Mode7")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth Mode7 {
				get {
					// Uses the same lookup as Mode1, with Mode7 as the field name.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth> (_members.StaticFields.GetObjectValue ("Mode7.Lcom/synelio/starmicrosdk/StarConstant$BarcodeWidth;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeWidth']/field[@name='Mode8']"
			[Register ("Mode8")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth Mode8 {
				get {
					// Uses the same lookup as Mode1, with Mode8 as the field name.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth> (_members.StaticFields.GetObjectValue ("Mode8.Lcom/synelio/starmicrosdk/StarConstant$BarcodeWidth;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			// Metadata.xml XPath field reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeWidth']/field[@name='Mode9']"
			[Register ("Mode9")]
			public static global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth Mode9 {
				get {
					// Uses the same lookup as Mode1, with Mode9 as the field name.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth> (_members.StaticFields.GetObjectValue ("Mode9.Lcom/synelio/starmicrosdk/StarConstant$BarcodeWidth;").Handle, JniHandleOwnership.TransferLocalRef);
				}
			}

			/// <summary>
			/// Returns the class handle held by the BarcodeWidth table.
			/// </summary>
			internal static IntPtr class_ref {
				get {
					return _members.JniPeerType.PeerReference.Handle;
				}
			}

			/// <summary>
			/// Points the runtime at the BarcodeWidth table.
			/// </summary>
			public override global::Java.Interop.JniPeerMembers JniPeerMembers {
				get { return _members; }
			}

			protected override IntPtr ThresholdClass {
				// Uses the same _members handle as class_ref.
				get { return _members.JniPeerType.PeerReference.Handle; }
			}

			protected override global::System.Type ThresholdType {
				// Reports the managed type registered with this table.
				get { return _members.ManagedPeerType; }
			}

			/// <summary>
			/// Internal, so only the runtime builds these wrappers from Java handles.
			/// </summary>
			internal BarcodeWidth (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer) {}


			// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeWidth']/method[@name='toBarcodeWidth' and count(parameter)=1 and parameter[1][@type='com.synelio.starmicrosdk.StarConstant.BarcodeWidth']]"
			[Register ("toBarcodeWidth", "(Lcom/synelio/starmicrosdk/StarConstant$BarcodeWidth;)Lcom/mivadex/zaldano/ICommandBuilder$BarcodeWidth;", "")]
			public static unsafe global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth ToBarcodeWidth (global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth local)
			{
				// The signature maps this enum to the builder's nested BarcodeWidth enum. It must
				// match the Java method exactly.
				const string __id = "toBarcodeWidth.(Lcom/synelio/starmicrosdk/StarConstant$BarcodeWidth;)Lcom/mivadex/zaldano/ICommandBuilder$BarcodeWidth;";
				try {
					// One argument slot, allocated on the stack.
					JniArgumentValue* __args = stackalloc JniArgumentValue [1];
					// A null width becomes a zero handle, so Java receives null.
					__args [0] = new JniArgumentValue ((local == null) ? IntPtr.Zero : ((global::Java.Lang.Object) local).Handle);
					// Calls the Java static method through this class's table.
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, __args);
					// Wraps the returned local reference as the managed builder type and owns it.
					return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
				} finally {
				}
			}


			// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeWidth']/method[@name='valueOf' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
			[Register ("valueOf", "(Ljava/lang/String;)Lcom/synelio/starmicrosdk/StarConstant$BarcodeWidth;", "")]
			public static unsafe global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth ValueOf (string name)
			{
				// Creates a local Java string from name. It is released in finally.
				IntPtr native_name = JNIEnv.NewString (name);
				// The id uses the standard enum valueOf signature.
				const string __id = "valueOf.(Ljava/lang/String;)Lcom/synelio/starmicrosdk/StarConstant$BarcodeWidth;";
				try {
					JniArgumentValue* __args = stackalloc JniArgumentValue [1];
					// The Java string handle is the only argument.
					__args [0] = new JniArgumentValue (native_name);
					// Java needs the exact constant name, so "Mode3" succeeds and "mode3" or
					// "Mode10" throws IllegalArgumentException.
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, __args);
					// Wraps the matching constant and takes over its local reference.
					return global::Java.Lang.Object.GetObject<global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
				} finally {
					// Frees the Java string even if valueOf throws.
					JNIEnv.DeleteLocalRef (native_name);
				}
			}


			// Metadata.xml XPath method reference: path="/api/package[@name='com.synelio.starmicrosdk']/class[@name='StarConstant.BarcodeWidth']/method[@name='values' and count(parameter)=0]"
			[Register ("values", "()[Lcom/synelio/starmicrosdk/StarConstant$BarcodeWidth;", "")]
			public static unsafe global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth[] Values ()
			{
				// The id names the no-argument values method for this enum.
				const string __id = "values.()[Lcom/synelio/starmicrosdk/StarConstant$BarcodeWidth;";
				try {
					// No arguments, so null is passed as the argument pointer.
					var __rm = _members.StaticMethods.InvokeObjectMethod (__id, null);
					// Copies Java's new values array into a managed array in declaration order,
					// and takes over the array reference.
					return (global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth[]) JNIEnv.GetArray (__rm.Handle, JniHandleOwnership.TransferLocalRef, typeof (global::Com.Synelio.Starmicrosdk.StarConstant.BarcodeWidth));
				} finally {
				}
			}

			/// <summary>
			/// The member table for the nested Java class StarConstant$BarcodeWidth. The name must
			/// match exactly, or every member of this class fails on first use.
			/// </summary>
			internal static readonly JniPeerMembers _members = new XAPeerMembers ("com/synelio/starmicrosdk/StarConstant$BarcodeWidth", typeof (BarcodeWidth));
		}
	}
}
