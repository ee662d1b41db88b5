// Stand-in for Mono.Android's Java.Lang.Enum, Long, Boolean and String: peers of the Java enum constants, of
// java.lang.Long (a boxed long in the stand-in VM) and java.lang.Boolean (a boxed bool), and String.valueOf.
using System;
using System.Globalization;
using Android.Runtime;
using Jvm;

namespace Java.Lang
{
	[Register ("java/lang/Enum", DoNotGenerateAcw = true)]
	public abstract class Enum : Object
	{
		protected Enum (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer)
		{
		}
	}

	[Register ("java/lang/Long", DoNotGenerateAcw = true)]
	public sealed class Long : Object
	{
		public Long (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer)
		{
		}

		/// <summary>Java's Long(String): a decimal number with an optional sign.</summary>
		public Long (string s) : base (IntPtr.Zero, JniHandleOwnership.DoNotTransfer)
		{
			SetHandle (JavaVm.NewLocalRef (long.Parse (s, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture)), JniHandleOwnership.TransferLocalRef);
		}
	}

	[Register ("java/lang/Boolean", DoNotGenerateAcw = true)]
	public sealed class Boolean : Object
	{
		public Boolean (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer)
		{
		}
	}

	[Register ("java/lang/String", DoNotGenerateAcw = true)]
	public sealed partial class String : Object
	{
		public static string ValueOf (bool b) => b ? "true" : "false";
	}
}
