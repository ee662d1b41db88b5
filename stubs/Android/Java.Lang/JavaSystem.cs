// Stand-in for Mono.Android's Java.Lang.JavaSystem, Java.Lang.String's constructor and Java.Lang.Object's implicit
// conversions: a Java string or boxed double made in managed code is its own Java object in the stand-in VM.
using System;
using Android.Runtime;
using Jvm;

namespace Java.Lang
{
	[Register ("java/lang/System", DoNotGenerateAcw = true)]
	public sealed class JavaSystem : Object
	{
		public static long CurrentTimeMillis () => DateTimeOffset.UtcNow.ToUnixTimeMilliseconds ();
	}

	public sealed partial class String
	{
		public String (string s) : base (IntPtr.Zero, JniHandleOwnership.DoNotTransfer)
		{
			SetHandle (JavaVm.NewLocalRef (s), JniHandleOwnership.TransferLocalRef);
		}
	}

	public partial class Object
	{
		public static implicit operator Object (double value) => new Object (JavaVm.NewLocalRef (value), JniHandleOwnership.TransferLocalRef);

		public static implicit operator Object (string value) => value == null ? null : new String (value);
	}
}
