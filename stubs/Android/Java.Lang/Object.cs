// Stand-in for Mono.Android's Java.Lang.Object: the managed peer of a Java object. It holds a global reference to its
// Java object in the stand-in VM (Jvm.JavaVm); one peer per Java object, so a Java object read twice gives the same
// peer. An object made in managed code (new Intent (), an Activity) is its own Java object.
using System;
using System.Collections.Generic;
using System.Reflection;
using Android.Runtime;
using Java.Interop;
using Jvm;

namespace Java.Lang
{
	[Register ("java/lang/Object", DoNotGenerateAcw = true)]
	public partial class Object : IJavaObject, IJavaPeerable
	{
		static readonly JniPeerMembers _members = new XAPeerMembers ("java/lang/Object", typeof (Object));
		static readonly Dictionary<object, Object> peers = new Dictionary<object, Object> (ReferenceEqualityComparer.Instance);

		public Object ()
		{
			SetHandle (JavaVm.NewLocalRef (this), JniHandleOwnership.TransferLocalRef);
		}

		public Object (IntPtr handle, JniHandleOwnership transfer)
		{
			if (handle != IntPtr.Zero)
				SetHandle (handle, transfer);
		}

		public IntPtr Handle { get; private set; }

		public JniObjectReference PeerReference => new JniObjectReference (Handle);

		public virtual JniPeerMembers JniPeerMembers => _members;

		protected virtual IntPtr ThresholdClass => _members.JniPeerType.PeerReference.Handle;

		protected virtual Type ThresholdType => _members.ManagedPeerType;

		/// <summary>Binds this peer to the Java object a reference names; the peer keeps a global reference of its own.</summary>
		protected void SetHandle (IntPtr value, JniHandleOwnership transfer)
		{
			var target = JavaVm.Deref (value);
			Handle = JavaVm.NewGlobalRef (target);
			if (transfer == JniHandleOwnership.TransferLocalRef)
				JavaVm.DeleteRef (value);
			lock (peers)
				peers [target] = this;
		}

		public static T GetObject<T> (IntPtr handle, JniHandleOwnership transfer) where T : class
			=> (T) GetObject (handle, transfer, typeof (T));

		public static T GetObject<T> (IntPtr jnienv, IntPtr handle, JniHandleOwnership transfer) where T : class
			=> GetObject<T> (handle, transfer);

		/// <summary>
		/// The peer of the Java object a reference names: the one it already has when that is of the type asked for,
		/// else a new one of that type (for an interface, its invoker). Null for IntPtr.Zero.
		/// </summary>
		public static IJavaObject GetObject (IntPtr handle, JniHandleOwnership transfer, Type type)
		{
			if (handle == IntPtr.Zero)
				return null;
			var target = JavaVm.Deref (handle);
			Object peer;
			lock (peers)
				peers.TryGetValue (target, out peer);
			if (type.IsInstanceOfType (peer)) {
				if (transfer == JniHandleOwnership.TransferLocalRef)
					JavaVm.DeleteRef (handle);
				return peer;
			}
			return (IJavaObject) Activator.CreateInstance (PeerType (type, JavaVm.ClassOf (target).Name),
				BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DoNotWrapExceptions, null, new object[] { handle, transfer }, null);
		}

		static Type PeerType (Type type, string javaType)
		{
			if (type.IsInterface) {
				var register = type.GetCustomAttribute<RegisterAttribute> ();
				var invoker = type.Assembly.GetType (string.IsNullOrEmpty (register?.Connector) ? type.FullName + "Invoker" : register.Connector);
				return invoker ?? throw new NotSupportedException ($"No invoker type for {type}.");
			}
			if (!type.IsAbstract)
				return type;
			var mapped = TypeManager.Lookup (javaType);
			return mapped != null && type.IsAssignableFrom (mapped) ? mapped : throw new NotSupportedException ($"No managed type for {javaType} as {type}.");
		}

		public void Dispose ()
		{
			Dispose (true);
		}

		protected virtual void Dispose (bool disposing)
		{
			if (Handle == IntPtr.Zero)
				return;
			var target = JavaVm.Deref (Handle);
			lock (peers)
				if (peers.TryGetValue (target, out var peer) && peer == this)
					peers.Remove (target);
			JavaVm.DeleteRef (Handle);
			Handle = IntPtr.Zero;
		}
	}
}
