// Stand-in for the AIDL printer service, an object of the Java interface telterix/aidlservice/jiuiv5/ITelterixService
// as a bound service hands it out (AidlPrinterService.Instance): it prints text and wraps lines on the paper "aidl"
// as the calls come in.
using Jvm;

namespace Devices
{
	[JavaClass ("telterix/aidlservice/jiuiv5/TelterixPrinterService", Implements = "telterix/aidlservice/jiuiv5/ITelterixService")]
	public sealed class AidlPrinterService
	{
		AidlPrinterService ()
		{
		}

		public static AidlPrinterService Instance { get; } = new AidlPrinterService ();

		[JavaMember ("printText.(Ljava/lang/String;Lwoyou/aidlservice/jiuiv5/ICallback;)V")]
		void PrintText (string text, object callback) => PaperLog.Print ("aidl", text);

		[JavaMember ("lineWrap.(ILwoyou/aidlservice/jiuiv5/ICallback;)V")]
		void LineWrap (int lines, object callback) => PaperLog.Print ("aidl", new string ('\n', lines));
	}
}
