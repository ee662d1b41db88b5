using System;
using Android.Runtime;

namespace Com.Zenvotra.Trans
{
	// Metadata.xml XPath class reference: path="/api/package[@name='com.zenvotra.trans']/class[@name='TransBean']"
	[global::Android.Runtime.Register ("com/zenvotra/trans/TransBean", DoNotGenerateAcw=true)]
	public class TransBean : global::Java.Lang.Object {

		internal static readonly global::Java.Interop.JniPeerMembers _members = new global::Android.Runtime.XAPeerMembers ("com/zenvotra/trans/TransBean", typeof (TransBean));

		public override global::Java.Interop.JniPeerMembers JniPeerMembers {
			get { return _members; }
		}

		protected override nint ThresholdClass {
			get { return _members.JniPeerType.PeerReference.Handle; }
		}

		protected override global::System.Type ThresholdType {
			get { return _members.ManagedPeerType; }
		}

		/// <summary>
		/// Wraps a Java TransBean, as the elements of a TransBean[] that crosses to or from Java.
		/// </summary>
		protected TransBean (nint javaReference, global::Android.Runtime.JniHandleOwnership transfer) : base (javaReference, transfer) {}
	}
}
