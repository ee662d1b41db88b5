// Stand-in for Mono.Android's Android.Runtime JNI layer: RegisterAttribute, JniHandleOwnership, IJavaObject,
// XAPeerMembers, JNINativeWrapper, JValue and JNIEnv, working on the references and classes of the stand-in VM
// (Jvm.JavaVm).
using System;
using System.Runtime.InteropServices;
using Java.Interop;
using Jvm;

namespace Android.Runtime
{
	[AttributeUsage (AttributeTargets.Class | AttributeTargets.Interface | AttributeTargets.Constructor | AttributeTargets.Method | AttributeTargets.Property | AttributeTargets.Field)]
	public sealed class RegisterAttribute : Attribute
	{
		public RegisterAttribute (string name)
		{
			Name = name;
		}

		public RegisterAttribute (string name, string signature, string connector) : this (name)
		{
			Signature = signature;
			Connector = connector;
		}

		public string Name { get; }
		public string Signature { get; }
		public string Connector { get; }
		public bool DoNotGenerateAcw { get; set; }
	}

	/// <summary>
	/// Mono.Android also has TransferGlobalRef and DoNotRegister; this stub has only these two
	/// values, so Release deletes a handle only when it is passed as TransferLocalRef.
	/// </summary>
	public enum JniHandleOwnership
	{
		DoNotTransfer = 0,
		TransferLocalRef = 1,
	}

	public interface IJavaObject : IDisposable
	{
		IntPtr Handle { get; }
	}

	public class XAPeerMembers : JniPeerMembers
	{
		public XAPeerMembers (string jniPeerTypeName, Type managedPeerType) : base (jniPeerTypeName, managedPeerType)
		{
		}
	}

	public static class JNINativeWrapper
	{
		/// <summary>The delegate Java calls into managed code through; no native frame here, so it is used as is.</summary>
		public static Delegate CreateDelegate (Delegate dlg) => dlg;
	}

	/// <summary>One JNI argument slot (a jvalue) for the JNIEnv.Call* methods.</summary>
	[StructLayout (LayoutKind.Explicit, Size = 8)]
	public struct JValue
	{
		[FieldOffset (0)] byte z;
		[FieldOffset (0)] int i;
		[FieldOffset (0)] float f;
		[FieldOffset (0)] IntPtr l;

		public JValue (bool value) : this () { z = value ? (byte) 1 : (byte) 0; }
		public JValue (int value) : this () { i = value; }
		public JValue (float value) : this () { f = value; }
		public JValue (IntPtr value) : this () { l = value; }
	}

	public static partial class JNIEnv
	{
		public static IntPtr NewString (string text) => JavaVm.NewLocalRef (text);

		public static string GetString (IntPtr value, JniHandleOwnership transfer)
		{
			var text = (string) JavaVm.Deref (value);
			Release (value, transfer);
			return text;
		}

		public static void DeleteLocalRef (IntPtr handle) => JavaVm.DeleteRef (handle);

		public static void DeleteGlobalRef (IntPtr handle) => JavaVm.DeleteRef (handle);

		public static IntPtr NewGlobalRef (IntPtr handle) => JavaVm.NewGlobalRef (JavaVm.Deref (handle));

		public static IntPtr ToLocalJniHandle (IJavaObject value) => value == null ? IntPtr.Zero : JavaVm.NewLocalRef (JavaVm.Deref (value.Handle));

		public static IntPtr GetObjectClass (IntPtr jobject) => JavaVm.NewLocalRef (JavaVm.ClassOf (JavaVm.Deref (jobject)));

		/// <summary>
		/// A zero (null) object gives false in this stub, unlike JNI, where a null reference is an
		/// instance of every class and IsInstanceOf returns true.
		/// </summary>
		public static bool IsInstanceOf (IntPtr obj, IntPtr clazz)
			=> obj != IntPtr.Zero && ((JavaClass) JavaVm.Deref (clazz)).IsAssignableFrom (JavaVm.ClassOf (JavaVm.Deref (obj)));

		public static string GetClassNameFromInstance (IntPtr jobject) => JavaVm.ClassOf (JavaVm.Deref (jobject)).Name;

		/// <summary>A Java array (a copy) of the elements; object elements become the Java objects they stand for.</summary>
		public static IntPtr NewArray<T> (T[] array)
		{
			if (array == null)
				return IntPtr.Zero;
			if (typeof (T).IsPrimitive)
				return JavaVm.NewLocalRef (array.Clone ());
			var items = new object [array.Length];
			CopyArray (array, items);
			return JavaVm.NewLocalRef (items);
		}

		/// <summary>A managed copy of a Java array, each element converted to elementType.</summary>
		public static Array GetArray (IntPtr array_ptr, JniHandleOwnership transfer, Type element_type)
		{
			var items = (Array) JavaVm.Deref (array_ptr);
			Release (array_ptr, transfer);
			if (items == null)
				return null;
			var array = Array.CreateInstance (element_type, items.Length);
			for (int i = 0; i < items.Length; i++)
				array.SetValue (JavaConvert.FromJava (items.GetValue (i), element_type), i);
			return array;
		}

		public static void CopyArray<T> (IntPtr src, T[] dest)
		{
			var items = (Array) JavaVm.Deref (src);
			for (int i = 0; i < dest.Length; i++)
				dest [i] = (T) JavaConvert.FromJava (items.GetValue (i), typeof (T));
		}

		public static void CopyArray<T> (T[] src, IntPtr dest) => CopyArray (src, (Array) JavaVm.Deref (dest));

		static void CopyArray<T> (T[] src, Array dest)
		{
			for (int i = 0; i < src.Length; i++)
				dest.SetValue (JavaConvert.ToJava (src [i]), i);
		}

		public static IntPtr GetMethodID (IntPtr kls, string name, string signature)
			=> JavaVm.MethodId ((JavaClass) JavaVm.Deref (kls), name + "." + signature);

		public static unsafe void CallVoidMethod (IntPtr jobject, IntPtr jmethod) => Call (jobject, jmethod, null);

		public static unsafe void CallVoidMethod (IntPtr jobject, IntPtr jmethod, JValue* parms) => Call (jobject, jmethod, parms);

		public static unsafe int CallIntMethod (IntPtr jobject, IntPtr jmethod) => (int) Call (jobject, jmethod, null);

		public static unsafe IntPtr CallObjectMethod (IntPtr jobject, IntPtr jmethod) => JavaVm.NewLocalRef (Call (jobject, jmethod, null));

		static unsafe object Call (IntPtr jobject, IntPtr jmethod, JValue* parms)
		{
			var key = JavaVm.MethodKey (jmethod);
			return JavaVm.Call (JavaVm.Deref (jobject), key, JavaVm.Decode (key, (byte*) parms));
		}

		static void Release (IntPtr handle, JniHandleOwnership transfer)
		{
			if (transfer == JniHandleOwnership.TransferLocalRef)
				JavaVm.DeleteRef (handle);
		}
	}

	/// <summary>Conversions between Java objects (as the VM holds them) and the managed types the glue asks for.</summary>
	static class JavaConvert
	{
		public static object FromJava (object value, Type type)
		{
			if (value == null || type.IsInstanceOfType (value))
				return value;
			if (typeof (IJavaObject).IsAssignableFrom (type))
				return Java.Lang.Object.GetObject (JavaVm.NewLocalRef (value), JniHandleOwnership.TransferLocalRef, type);
			return Convert.ChangeType (value, type);
		}

		public static object ToJava (object value) => value is IJavaObject peer ? JavaVm.Deref (peer.Handle) : value;
	}
}
