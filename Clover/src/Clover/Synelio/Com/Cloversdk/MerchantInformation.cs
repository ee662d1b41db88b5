/*
 * Wraps a Java merchant-information object so its fields read as managed properties. Each getter
 * calls the matching Java method through the shared _members table, using the method's name and
 * JNI signature as the key. String results come back as local JNI references, and JNIEnv.GetString
 * turns them into managed strings. The boolean plan flag is returned directly. Nothing is cached
 * on the managed side, and instances exist only by wrapping a Java reference passed to the
 * internal constructor.
 */
using System;
using Android.Runtime;
using Java.Interop;

namespace Clover.Synelio.Com.Cloversdk {
	/// <summary>
	/// The merchant of the signed-in account, as Clover.MerchantInformation returns it. Sealed, so no
	/// native callback handlers are declared.
	/// </summary>
	[Register ("clover/synelio/com/cloversdk/MerchantInformation", DoNotGenerateAcw=true)]
	public sealed class MerchantInformation : global::Java.Lang.Object {

		/// <summary>
		/// One table per type, shared by every instance; it resolves the Java class and the method
		/// IDs looked up through the keys the getters pass.
		/// </summary>
		internal static readonly JniPeerMembers _members = new XAPeerMembers ("clover/synelio/com/cloversdk/MerchantInformation", typeof (MerchantInformation));

		/// <summary>
		/// The raw JNI handle of the Java class, for code that needs the class itself rather than
		/// an instance.
		/// </summary>
		internal static IntPtr class_ref {
			get {
				return _members.JniPeerType.PeerReference.Handle;
			}
		}

		public override global::Java.Interop.JniPeerMembers JniPeerMembers {
			get { return _members; }
		}

		protected override IntPtr ThresholdClass {
			get { return _members.JniPeerType.PeerReference.Handle; }
		}

		protected override global::System.Type ThresholdType {
			get { return _members.ManagedPeerType; }
		}

		/// <summary>
		/// Wraps an existing Java object; transfer decides whether this peer takes over the handle
		/// or only borrows it.
		/// </summary>
		internal MerchantInformation (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer) {}

		public unsafe string BusinessName {
			// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='MerchantInformation']/method[@name='GetBusinessName' and count(parameter)=0]"
			[Register ("GetBusinessName", "()Ljava/lang/String;", "")]
			get {
				// The key must equal the Java method's name plus its exact JNI signature, or the
				// lookup fails at run time, not at build.
				var __rm = _members.InstanceMethods.InvokeAbstractObjectMethod ("GetBusinessName.()Ljava/lang/String;", this, null);
				// TransferLocalRef lets GetString free the local reference after copying the
				// characters, so repeated reads do not pile up local references.
				return JNIEnv.GetString (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			}
		}

		public unsafe string Address {
			// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='MerchantInformation']/method[@name='GetAddress' and count(parameter)=0]"
			[Register ("GetAddress", "()Ljava/lang/String;", "")]
			get {
				var __rm = _members.InstanceMethods.InvokeAbstractObjectMethod ("GetAddress.()Ljava/lang/String;", this, null);
				return JNIEnv.GetString (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			}
		}

		public unsafe string EmailAddress {
			// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='MerchantInformation']/method[@name='GetEmailAddress' and count(parameter)=0]"
			[Register ("GetEmailAddress", "()Ljava/lang/String;", "")]
			get {
				var __rm = _members.InstanceMethods.InvokeAbstractObjectMethod ("GetEmailAddress.()Ljava/lang/String;", this, null);
				return JNIEnv.GetString (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			}
		}

		public unsafe string PhoneNumber {
			// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='MerchantInformation']/method[@name='GetPhoneNumber' and count(parameter)=0]"
			[Register ("GetPhoneNumber", "()Ljava/lang/String;", "")]
			get {
				var __rm = _members.InstanceMethods.InvokeAbstractObjectMethod ("GetPhoneNumber.()Ljava/lang/String;", this, null);
				return JNIEnv.GetString (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			}
		}

		public unsafe bool IsTerminalPlan {
			// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='MerchantInformation']/method[@name='IsTerminalPlan' and count(parameter)=0]"
			[Register ("IsTerminalPlan", "()Z", "")]
			get {
				// ()Z is a Java boolean, returned as a plain value with no reference to release.
				return _members.InstanceMethods.InvokeAbstractBooleanMethod ("IsTerminalPlan.()Z", this, null);
			}
		}

		public unsafe string Id {
			// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='MerchantInformation']/method[@name='GetId' and count(parameter)=0]"
			[Register ("GetId", "()Ljava/lang/String;", "")]
			get {
				var __rm = _members.InstanceMethods.InvokeAbstractObjectMethod ("GetId.()Ljava/lang/String;", this, null);
				return JNIEnv.GetString (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			}
		}

		public unsafe string AccountInfo {
			// Metadata.xml XPath method reference: path="/api/package[@name='clover.synelio.com.cloversdk']/class[@name='MerchantInformation']/method[@name='GetAccountInfo' and count(parameter)=0]"
			[Register ("GetAccountInfo", "()Ljava/lang/String;", "")]
			get {
				// Every read crosses into Java again, so callers that read a value often keep
				// their own copy.
				var __rm = _members.InstanceMethods.InvokeAbstractObjectMethod ("GetAccountInfo.()Ljava/lang/String;", this, null);
				return JNIEnv.GetString (__rm.Handle, JniHandleOwnership.TransferLocalRef);
			}
		}
	}
}
