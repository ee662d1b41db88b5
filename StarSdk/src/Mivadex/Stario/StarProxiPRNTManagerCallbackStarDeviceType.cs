/*
 * Managed wrapper for the Java enum StarProxiPRNTManagerCallback$StarDeviceType, registered under
 * its JNI name so that a Java instance reaching .NET is wrapped in this class. The static _members
 * table is built once from that name. It backs class_ref, JniPeerMembers, ThresholdClass and
 * ThresholdType, which the Java.Interop runtime reads to find the Java class and the managed type.
 */
using System;
using Android.Runtime;
using Java.Interop;

namespace Com.Mivadex.Stario {

	// Metadata.xml XPath class reference: path="/api/package[@name='com.mivadex.stario']/class[@name='StarProxiPRNTManagerCallback.StarDeviceType']"
	[global::Android.Runtime.Register ("com/mivadex/stario/StarProxiPRNTManagerCallback$StarDeviceType", DoNotGenerateAcw=true)]
	public sealed class StarProxiPRNTManagerCallbackStarDeviceType : global::Java.Lang.Enum {
		
		internal static readonly JniPeerMembers _members = new XAPeerMembers ("com/mivadex/stario/StarProxiPRNTManagerCallback$StarDeviceType", typeof (StarProxiPRNTManagerCallbackStarDeviceType));
		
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
		
		/// <summary>
		/// The runtime calls this to wrap an existing Java reference, and transfer says who owns
		/// the handle.
		/// </summary>
		internal StarProxiPRNTManagerCallbackStarDeviceType (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer) {}
	}
}
