#pragma warning disable 1591

using System;
using Android.Runtime;
using Java.Interop;

namespace Java.Interop {
	
	
	internal class __TypeRegistrations {
		
		static string[] package_com_mivadex_stario_mappings;
		
		static string[] package_com_mivadex_zaldano_mappings;
		
		public static void RegisterPackages () {
			TypeManager.RegisterPackages (
				new string[] {
					"com/mivadex/stario",
					"com/mivadex/zaldano",
				},
				new Converter<string, Type>[] {
					lookup_com_mivadex_stario_package,
					lookup_com_mivadex_zaldano_package,
				});
		}
		
		static System.Type Lookup (string[] mappings, string javaType)
		{
			string alt = TypeManager.LookupTypeMapping (mappings, javaType);
			if (alt != null)
				return Type.GetType (alt);
			return null;
		}
		
		static Type lookup_com_mivadex_stario_package (string klass)
		{
			if (package_com_mivadex_stario_mappings == null) {
				package_com_mivadex_stario_mappings = new string[] {
					"com/mivadex/stario/StarProxiPRNTManagerCallback$StarDeviceType:Com.Mivadex.Stario.StarProxiPRNTManagerCallbackStarDeviceType",
				};
			}
			
			return Lookup (package_com_mivadex_stario_mappings, klass);
		}
		
		static Type lookup_com_mivadex_zaldano_package (string klass)
		{
			if (package_com_mivadex_zaldano_mappings == null) {
				package_com_mivadex_zaldano_mappings = new string[] {
					"com/mivadex/zaldano/ICommandBuilder$AlignmentPosition:Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition",
					"com/mivadex/zaldano/ICommandBuilder$BarcodeSymbology:Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology",
					"com/mivadex/zaldano/ICommandBuilder$BarcodeWidth:Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth",
					"com/mivadex/zaldano/ICommandBuilder$BitmapConverterRotation:Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation",
					"com/mivadex/zaldano/ICommandBuilder$BlackMarkType:Com.Mivadex.Zaldano.CommandBuilderBlackMarkType",
					"com/mivadex/zaldano/ICommandBuilder$CodePageType:Com.Mivadex.Zaldano.CommandBuilderCodePageType",
					"com/mivadex/zaldano/ICommandBuilder$CutPaperAction:Com.Mivadex.Zaldano.CommandBuilderCutPaperAction",
					"com/mivadex/zaldano/ICommandBuilder$FontStyleType:Com.Mivadex.Zaldano.CommandBuilderFontStyleType",
					"com/mivadex/zaldano/ICommandBuilder$InitializationType:Com.Mivadex.Zaldano.CommandBuilderInitializationType",
					"com/mivadex/zaldano/ICommandBuilder$InternationalType:Com.Mivadex.Zaldano.CommandBuilderInternationalType",
					"com/mivadex/zaldano/ICommandBuilder$LogoSize:Com.Mivadex.Zaldano.CommandBuilderLogoSize",
					"com/mivadex/zaldano/ICommandBuilder$Pdf417Level:Com.Mivadex.Zaldano.CommandBuilderPdf417Level",
					"com/mivadex/zaldano/ICommandBuilder$PeripheralChannel:Com.Mivadex.Zaldano.CommandBuilderPeripheralChannel",
					"com/mivadex/zaldano/ICommandBuilder$PrintableAreaType:Com.Mivadex.Zaldano.CommandBuilderPrintableAreaType",
					"com/mivadex/zaldano/ICommandBuilder$QrCodeLevel:Com.Mivadex.Zaldano.CommandBuilderQrCodeLevel",
					"com/mivadex/zaldano/ICommandBuilder$QrCodeModel:Com.Mivadex.Zaldano.CommandBuilderQrCodeModel",
					"com/mivadex/zaldano/ICommandBuilder$SoundChannel:Com.Mivadex.Zaldano.CommandBuilderSoundChannel",
					"com/mivadex/zaldano/IConnectionCallback$ConnectResult:Com.Mivadex.Zaldano.ConnectionCallbackConnectResult",
					"com/mivadex/zaldano/IDisplayCommandBuilder$CodePageType:Com.Mivadex.Zaldano.DisplayCommandBuilderCodePageType",
					"com/mivadex/zaldano/IDisplayCommandBuilder$ContrastMode:Com.Mivadex.Zaldano.DisplayCommandBuilderContrastMode",
					"com/mivadex/zaldano/IDisplayCommandBuilder$CursorMode:Com.Mivadex.Zaldano.DisplayCommandBuilderCursorMode",
					"com/mivadex/zaldano/IDisplayCommandBuilder$InternationalType:Com.Mivadex.Zaldano.DisplayCommandBuilderInternationalType",
					"com/mivadex/zaldano/IMelodySpeakerCommandBuilder$SoundStorageArea:Com.Mivadex.Zaldano.MelodySpeakerCommandBuilderSoundStorageArea",
					"com/mivadex/zaldano/IPeripheralCommandParser$ParseResult:Com.Mivadex.Zaldano.PeripheralCommandParserParseResult",
				};
			}
			
			return Lookup (package_com_mivadex_zaldano_mappings, klass);
		}
	}
}
namespace Com.Mivadex.Zaldano {
	
	
	// Metadata.xml XPath class reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='ConnectionCallback']"
	[global::Android.Runtime.Register ("com/mivadex/zaldano/ConnectionCallback", DoNotGenerateAcw=true)]
	public class ConnectionCallback : global::Java.Lang.Object {
		
		internal static readonly JniPeerMembers _members = new XAPeerMembers ("com/mivadex/zaldano/ConnectionCallback", typeof (ConnectionCallback));
		
		static global::System.Delegate cb_onConnected_ZI;
		
		static global::System.Delegate cb_onDisconnected;
		
		internal static new IntPtr class_ref {
			get {
				return _members.JniPeerType.PeerReference.Handle;
			}
		}
		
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

		protected ConnectionCallback (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer) {}

		// Metadata.xml XPath constructor reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='ConnectionCallback']/constructor[@name='ConnectionCallback' and count(parameter)=0]"
		[global::Android.Runtime.Register (".ctor", "()V", "")]
		public unsafe ConnectionCallback () : base (IntPtr.Zero, JniHandleOwnership.DoNotTransfer)
		{
			if (Handle != IntPtr.Zero)
				return;
			
			try {
				var __o = _members.InstanceMethods.StartCreateInstance ("()V", GetType (), null);
				SetHandle (__o.Handle, JniHandleOwnership.TransferLocalRef);
				_members.InstanceMethods.FinishCreateInstance ("()V", this, null);
			} finally {
			}
		}
		
		static Delegate GetOnConnected_ZIHandler ()
		{
			if (cb_onConnected_ZI == null)
				cb_onConnected_ZI = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr, bool, int>) n_OnConnected_ZI);
			return cb_onConnected_ZI;
		}
		
		static void n_OnConnected_ZI (IntPtr jnienv, IntPtr native__this, bool p0, int p1)
		{
			Com.Mivadex.Zaldano.ConnectionCallback __this = global::Java.Lang.Object.GetObject<Com.Mivadex.Zaldano.ConnectionCallback> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			__this.OnConnected (p0, p1);
		}
		
		// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='ConnectionCallback']/method[@name='onConnected' and count(parameter)=2]"
		[global::Android.Runtime.Register ("onConnected", "(ZI)V", "GetOnConnected_ZIHandler")]
		public virtual unsafe void OnConnected (bool p0, int p1)
		{
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [2];
				__args [0] = new JniArgumentValue (p0);
				__args [1] = new JniArgumentValue (p1);
				_members.InstanceMethods.InvokeVirtualVoidMethod ("onConnected.(ZI)V", this, __args);
			} finally {
			}
		}
		
		static Delegate GetOnDisconnectedHandler ()
		{
			if (cb_onDisconnected == null)
				cb_onDisconnected = JNINativeWrapper.CreateDelegate ((Action<IntPtr, IntPtr>) n_OnDisconnected);
			return cb_onDisconnected;
		}
		
		static void n_OnDisconnected (IntPtr jnienv, IntPtr native__this)
		{
			Com.Mivadex.Zaldano.ConnectionCallback __this = global::Java.Lang.Object.GetObject<Com.Mivadex.Zaldano.ConnectionCallback> (jnienv, native__this, JniHandleOwnership.DoNotTransfer);
			__this.OnDisconnected ();
		}
		
		// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='ConnectionCallback']/method[@name='onDisconnected' and count(parameter)=0]"
		[global::Android.Runtime.Register ("onDisconnected", "()V", "GetOnDisconnectedHandler")]
		public virtual unsafe void OnDisconnected ()
		{
			try {
				_members.InstanceMethods.InvokeVirtualVoidMethod ("onDisconnected.()V", this, null);
			} finally {
			}
		}
		
	}
	
	[global::Android.Runtime.Register ("com/mivadex/zaldano/ICommandBuilder$AlignmentPosition", DoNotGenerateAcw=true)]
	public sealed class CommandBuilderAlignmentPosition : global::Java.Lang.Enum {
		
		internal static readonly JniPeerMembers _members = new XAPeerMembers ("com/mivadex/zaldano/ICommandBuilder$AlignmentPosition", typeof (CommandBuilderAlignmentPosition));
		
		[global::Android.Runtime.Register ("Center")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition Center {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition> (_members.StaticFields.GetObjectValue ("Center.Lcom/mivadex/zaldano/ICommandBuilder$AlignmentPosition;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("Left")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition Left {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition> (_members.StaticFields.GetObjectValue ("Left.Lcom/mivadex/zaldano/ICommandBuilder$AlignmentPosition;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("Right")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition Right {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition> (_members.StaticFields.GetObjectValue ("Right.Lcom/mivadex/zaldano/ICommandBuilder$AlignmentPosition;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		internal static new IntPtr class_ref {
			get {
				return _members.JniPeerType.PeerReference.Handle;
			}
		}
		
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

		internal CommandBuilderAlignmentPosition (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer) {}

		// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='ICommandBuilder.AlignmentPosition']/method[@name='valueOf' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
		[global::Android.Runtime.Register ("valueOf", "(Ljava/lang/String;)Lcom/mivadex/zaldano/ICommandBuilder$AlignmentPosition;", "")]
		public static unsafe global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition ValueOf (string p0)
		{
			IntPtr native_p0 = JNIEnv.NewString (p0);
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				__args [0] = new JniArgumentValue (native_p0);
				var __rm = _members.StaticMethods.InvokeObjectMethod ("valueOf.(Ljava/lang/String;)Lcom/mivadex/zaldano/ICommandBuilder$AlignmentPosition;", __args);
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			} finally {
				JNIEnv.DeleteLocalRef (native_p0);
			}
		}
		
		// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='ICommandBuilder.AlignmentPosition']/method[@name='values' and count(parameter)=0]"
		[global::Android.Runtime.Register ("values", "()[Lcom/mivadex/zaldano/ICommandBuilder$AlignmentPosition;", "")]
		public static unsafe global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition[] Values ()
		{
			try {
				var __rm = _members.StaticMethods.InvokeObjectMethod ("values.()[Lcom/mivadex/zaldano/ICommandBuilder$AlignmentPosition;", null);
				return (global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition[])JNIEnv.GetArray (__rm.Handle, JniHandleOwnership.TransferLocalRef, typeof (global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition));
			} finally {
			}
		}
		
	}
	
	[global::Android.Runtime.Register ("com/mivadex/zaldano/ICommandBuilder$BarcodeSymbology", DoNotGenerateAcw=true)]
	public sealed class CommandBuilderBarcodeSymbology : global::Java.Lang.Enum {
		
		internal static readonly JniPeerMembers _members = new XAPeerMembers ("com/mivadex/zaldano/ICommandBuilder$BarcodeSymbology", typeof (CommandBuilderBarcodeSymbology));
		
		[global::Android.Runtime.Register ("Code128")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology Code128 {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology> (_members.StaticFields.GetObjectValue ("Code128.Lcom/mivadex/zaldano/ICommandBuilder$BarcodeSymbology;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("Code39")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology Code39 {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology> (_members.StaticFields.GetObjectValue ("Code39.Lcom/mivadex/zaldano/ICommandBuilder$BarcodeSymbology;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("Code93")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology Code93 {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology> (_members.StaticFields.GetObjectValue ("Code93.Lcom/mivadex/zaldano/ICommandBuilder$BarcodeSymbology;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("ITF")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology Itf {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology> (_members.StaticFields.GetObjectValue ("ITF.Lcom/mivadex/zaldano/ICommandBuilder$BarcodeSymbology;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("JAN13")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology Jan13 {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology> (_members.StaticFields.GetObjectValue ("JAN13.Lcom/mivadex/zaldano/ICommandBuilder$BarcodeSymbology;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("JAN8")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology Jan8 {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology> (_members.StaticFields.GetObjectValue ("JAN8.Lcom/mivadex/zaldano/ICommandBuilder$BarcodeSymbology;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("NW7")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology Nw7 {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology> (_members.StaticFields.GetObjectValue ("NW7.Lcom/mivadex/zaldano/ICommandBuilder$BarcodeSymbology;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("UPCA")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology Upca {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology> (_members.StaticFields.GetObjectValue ("UPCA.Lcom/mivadex/zaldano/ICommandBuilder$BarcodeSymbology;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("UPCE")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology Upce {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology> (_members.StaticFields.GetObjectValue ("UPCE.Lcom/mivadex/zaldano/ICommandBuilder$BarcodeSymbology;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		internal static new IntPtr class_ref {
			get {
				return _members.JniPeerType.PeerReference.Handle;
			}
		}
		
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

		internal CommandBuilderBarcodeSymbology (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer) {}

		// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='ICommandBuilder.BarcodeSymbology']/method[@name='valueOf' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
		[global::Android.Runtime.Register ("valueOf", "(Ljava/lang/String;)Lcom/mivadex/zaldano/ICommandBuilder$BarcodeSymbology;", "")]
		public static unsafe global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology ValueOf (string p0)
		{
			IntPtr native_p0 = JNIEnv.NewString (p0);
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				__args [0] = new JniArgumentValue (native_p0);
				var __rm = _members.StaticMethods.InvokeObjectMethod ("valueOf.(Ljava/lang/String;)Lcom/mivadex/zaldano/ICommandBuilder$BarcodeSymbology;", __args);
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			} finally {
				JNIEnv.DeleteLocalRef (native_p0);
			}
		}
		
		// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='ICommandBuilder.BarcodeSymbology']/method[@name='values' and count(parameter)=0]"
		[global::Android.Runtime.Register ("values", "()[Lcom/mivadex/zaldano/ICommandBuilder$BarcodeSymbology;", "")]
		public static unsafe global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology[] Values ()
		{
			try {
				var __rm = _members.StaticMethods.InvokeObjectMethod ("values.()[Lcom/mivadex/zaldano/ICommandBuilder$BarcodeSymbology;", null);
				return (global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology[])JNIEnv.GetArray (__rm.Handle, JniHandleOwnership.TransferLocalRef, typeof (global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology));
			} finally {
			}
		}
		
	}
	
	[global::Android.Runtime.Register ("com/mivadex/zaldano/ICommandBuilder$BarcodeWidth", DoNotGenerateAcw=true)]
	public sealed class CommandBuilderBarcodeWidth : global::Java.Lang.Enum {
		
		internal static readonly JniPeerMembers _members = new XAPeerMembers ("com/mivadex/zaldano/ICommandBuilder$BarcodeWidth", typeof (CommandBuilderBarcodeWidth));
		
		[global::Android.Runtime.Register ("Mode1")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth Mode1 {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth> (_members.StaticFields.GetObjectValue ("Mode1.Lcom/mivadex/zaldano/ICommandBuilder$BarcodeWidth;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("Mode2")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth Mode2 {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth> (_members.StaticFields.GetObjectValue ("Mode2.Lcom/mivadex/zaldano/ICommandBuilder$BarcodeWidth;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("Mode3")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth Mode3 {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth> (_members.StaticFields.GetObjectValue ("Mode3.Lcom/mivadex/zaldano/ICommandBuilder$BarcodeWidth;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("Mode4")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth Mode4 {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth> (_members.StaticFields.GetObjectValue ("Mode4.Lcom/mivadex/zaldano/ICommandBuilder$BarcodeWidth;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("Mode5")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth Mode5 {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth> (_members.StaticFields.GetObjectValue ("Mode5.Lcom/mivadex/zaldano/ICommandBuilder$BarcodeWidth;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("Mode6")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth Mode6 {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth> (_members.StaticFields.GetObjectValue ("Mode6.Lcom/mivadex/zaldano/ICommandBuilder$BarcodeWidth;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("Mode7")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth Mode7 {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth> (_members.StaticFields.GetObjectValue ("Mode7.Lcom/mivadex/zaldano/ICommandBuilder$BarcodeWidth;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("Mode8")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth Mode8 {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth> (_members.StaticFields.GetObjectValue ("Mode8.Lcom/mivadex/zaldano/ICommandBuilder$BarcodeWidth;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("Mode9")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth Mode9 {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth> (_members.StaticFields.GetObjectValue ("Mode9.Lcom/mivadex/zaldano/ICommandBuilder$BarcodeWidth;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		internal static new IntPtr class_ref {
			get {
				return _members.JniPeerType.PeerReference.Handle;
			}
		}
		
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

		internal CommandBuilderBarcodeWidth (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer) {}

		// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='ICommandBuilder.BarcodeWidth']/method[@name='valueOf' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
		[global::Android.Runtime.Register ("valueOf", "(Ljava/lang/String;)Lcom/mivadex/zaldano/ICommandBuilder$BarcodeWidth;", "")]
		public static unsafe global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth ValueOf (string p0)
		{
			IntPtr native_p0 = JNIEnv.NewString (p0);
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				__args [0] = new JniArgumentValue (native_p0);
				var __rm = _members.StaticMethods.InvokeObjectMethod ("valueOf.(Ljava/lang/String;)Lcom/mivadex/zaldano/ICommandBuilder$BarcodeWidth;", __args);
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			} finally {
				JNIEnv.DeleteLocalRef (native_p0);
			}
		}
		
		// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='ICommandBuilder.BarcodeWidth']/method[@name='values' and count(parameter)=0]"
		[global::Android.Runtime.Register ("values", "()[Lcom/mivadex/zaldano/ICommandBuilder$BarcodeWidth;", "")]
		public static unsafe global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth[] Values ()
		{
			try {
				var __rm = _members.StaticMethods.InvokeObjectMethod ("values.()[Lcom/mivadex/zaldano/ICommandBuilder$BarcodeWidth;", null);
				return (global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth[])JNIEnv.GetArray (__rm.Handle, JniHandleOwnership.TransferLocalRef, typeof (global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth));
			} finally {
			}
		}
		
	}
	
	[global::Android.Runtime.Register ("com/mivadex/zaldano/ICommandBuilder$BitmapConverterRotation", DoNotGenerateAcw=true)]
	public sealed class CommandBuilderBitmapConverterRotation : global::Java.Lang.Enum {
		
		internal static readonly JniPeerMembers _members = new XAPeerMembers ("com/mivadex/zaldano/ICommandBuilder$BitmapConverterRotation", typeof (CommandBuilderBitmapConverterRotation));
		
		[global::Android.Runtime.Register ("Left90")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation Left90 {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation> (_members.StaticFields.GetObjectValue ("Left90.Lcom/mivadex/zaldano/ICommandBuilder$BitmapConverterRotation;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("Normal")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation Normal {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation> (_members.StaticFields.GetObjectValue ("Normal.Lcom/mivadex/zaldano/ICommandBuilder$BitmapConverterRotation;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("Right90")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation Right90 {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation> (_members.StaticFields.GetObjectValue ("Right90.Lcom/mivadex/zaldano/ICommandBuilder$BitmapConverterRotation;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		[global::Android.Runtime.Register ("Rotate180")]
		public static global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation Rotate180 {
			get {
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation> (_members.StaticFields.GetObjectValue ("Rotate180.Lcom/mivadex/zaldano/ICommandBuilder$BitmapConverterRotation;").Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
		
		internal static new IntPtr class_ref {
			get {
				return _members.JniPeerType.PeerReference.Handle;
			}
		}
		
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

		internal CommandBuilderBitmapConverterRotation (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer) {}

		// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='ICommandBuilder.BitmapConverterRotation']/method[@name='valueOf' and count(parameter)=1 and parameter[1][@type='java.lang.String']]"
		[global::Android.Runtime.Register ("valueOf", "(Ljava/lang/String;)Lcom/mivadex/zaldano/ICommandBuilder$BitmapConverterRotation;", "")]
		public static unsafe global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation ValueOf (string p0)
		{
			IntPtr native_p0 = JNIEnv.NewString (p0);
			try {
				JniArgumentValue* __args = stackalloc JniArgumentValue [1];
				__args [0] = new JniArgumentValue (native_p0);
				var __rm = _members.StaticMethods.InvokeObjectMethod ("valueOf.(Ljava/lang/String;)Lcom/mivadex/zaldano/ICommandBuilder$BitmapConverterRotation;", __args);
				return global::Java.Lang.Object.GetObject<global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation> (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			} finally {
				JNIEnv.DeleteLocalRef (native_p0);
			}
		}
		
		// Metadata.xml XPath method reference: path="/api/package[@name='com.mivadex.zaldano']/class[@name='ICommandBuilder.BitmapConverterRotation']/method[@name='values' and count(parameter)=0]"
		[global::Android.Runtime.Register ("values", "()[Lcom/mivadex/zaldano/ICommandBuilder$BitmapConverterRotation;", "")]
		public static unsafe global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation[] Values ()
		{
			try {
				var __rm = _members.StaticMethods.InvokeObjectMethod ("values.()[Lcom/mivadex/zaldano/ICommandBuilder$BitmapConverterRotation;", null);
				return (global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation[])JNIEnv.GetArray (__rm.Handle, JniHandleOwnership.TransferLocalRef, typeof (global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation));
			} finally {
			}
		}
		
	}
}
#pragma warning restore 1591
