// Stand-in for Mono.Android's Java.Util.IEnumeration, Java.Util.Locale and Java.Util.Concurrent.IExecutor.
using Android.Runtime;

namespace Java.Util
{
	[Register ("java/util/Enumeration", DoNotGenerateAcw = true)]
	public interface IEnumeration : IJavaObject
	{
		bool HasMoreElements { get; }

		Java.Lang.Object NextElement ();
	}

	[Register ("java/util/Locale", DoNotGenerateAcw = true)]
	public sealed class Locale : Java.Lang.Object
	{
		readonly string language;
		readonly string country;

		/// <summary>
		/// Private here; Mono.Android's Locale has public constructors.
		/// </summary>
		Locale (string language, string country)
		{
			this.language = language;
			this.country = country;
		}

		public static Locale English { get; } = new Locale ("en", "");

		/// <summary>Java's form: language, then _COUNTRY when there is one (en, en_US).</summary>
		public override string ToString () => country.Length == 0 ? language : language + "_" + country;
	}
}

namespace Java.Util.Concurrent
{
	/// <summary>
	/// Empty here; Mono.Android's IExecutor declares Execute (IRunnable).
	/// </summary>
	[Register ("java/util/concurrent/Executor", DoNotGenerateAcw = true)]
	public interface IExecutor : IJavaObject
	{
	}
}
