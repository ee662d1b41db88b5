// Stand-in for Mono.Android's JNIEnv.Handle and JNIEnv.FindClass(Type): the JNIEnv* that native code gets. Its
// function table has the entries a native library calls on this stand-in (GetStringUTFChars and
// ReleaseStringUTFChars, at their JNI table indexes), working on the references of the stand-in VM.
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Jvm;

namespace Android.Runtime
{
	public static partial class JNIEnv
	{
		const int GetStringUTFCharsIndex = 169;
		const int ReleaseStringUTFCharsIndex = 170;
		const int TableSize = 235;

		static readonly Lazy<IntPtr> env = new Lazy<IntPtr> (MakeEnv);

		/// <summary>The JNIEnv* of the calling thread (one for all threads here).</summary>
		public static IntPtr Handle => env.Value;

		/// <summary>A local reference to the Java class the type is bound to.</summary>
		public static IntPtr FindClass (Type type)
			=> JavaVm.NewLocalRef (JavaVm.FindClass (type.GetCustomAttribute<RegisterAttribute> (false)?.Name
				?? throw new ArgumentException ($"{type} is not bound to a Java class.")));

		static unsafe IntPtr MakeEnv ()
		{
			var table = (IntPtr*) NativeMemory.AllocZeroed ((nuint) (TableSize * IntPtr.Size));
			table [GetStringUTFCharsIndex] = (IntPtr) (delegate* unmanaged<IntPtr, IntPtr, byte*, IntPtr>) &GetStringUTFChars;
			table [ReleaseStringUTFCharsIndex] = (IntPtr) (delegate* unmanaged<IntPtr, IntPtr, IntPtr, void>) &ReleaseStringUTFChars;
			var env = (IntPtr*) NativeMemory.Alloc ((nuint) IntPtr.Size);
			*env = (IntPtr) table;
			return (IntPtr) env;
		}

		[UnmanagedCallersOnly]
		static unsafe IntPtr GetStringUTFChars (IntPtr env, IntPtr jstring, byte* isCopy)
		{
			if (isCopy != null)
				*isCopy = 1;
			return Marshal.StringToCoTaskMemUTF8 ((string) JavaVm.Deref (jstring));
		}

		[UnmanagedCallersOnly]
		static void ReleaseStringUTFChars (IntPtr env, IntPtr jstring, IntPtr chars) => Marshal.FreeCoTaskMem (chars);
	}
}
