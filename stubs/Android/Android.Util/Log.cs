// Stand-in for Mono.Android's Android.Util.Log (logcat: "I/tag: message" lines on the standard error) and
// AndroidException.
using System;
using Android.Runtime;

namespace Android.Util
{
	public static class Log
	{
		public static int Info (string tag, string msg) => Write ('I', tag, msg);

		public static int Error (string tag, string msg) => Write ('E', tag, msg);

		static int Write (char priority, string tag, string msg)
		{
			var line = $"{priority}/{tag}: {msg}";
			Console.Error.WriteLine (line);
			return line.Length;
		}
	}

	[Register ("android/util/AndroidException", DoNotGenerateAcw = true)]
	public class AndroidException : Java.Lang.Exception
	{
		public AndroidException (string message) : base (message)
		{
		}
	}
}
