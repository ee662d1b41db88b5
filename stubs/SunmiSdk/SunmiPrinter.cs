// Stand-in for Com.Synelio.Sunmisdk.SunmiPrinter, the binding of the register maker's Java wrapper over its built-in
// printer: Connect binds the printer's AIDL service (Telterix.Aidlservice.Jiuiv5.ITelterixService, which the device
// hands out as Devices.AidlPrinterService), and PrintText/LineWrap are that service's printText/lineWrap, so what is
// printed lands on the "aidl" paper.
using Android.Content;
using Android.Runtime;
using Devices;
using Jvm;
using Telterix.Aidlservice.Jiuiv5;

namespace Com.Synelio.Sunmisdk
{
	public class SunmiPrinter
	{
		ITelterixService service;

		/// <summary>The wrapper binds the service through the context; here the device's service answers any.</summary>
		public SunmiPrinter (Context context)
		{
		}

		/// <summary>Binds the printer service; printing before Connect fails.</summary>
		public void Connect ()
		{
			service = Java.Lang.Object.GetObject<ITelterixService> (JavaVm.NewLocalRef (AidlPrinterService.Instance), JniHandleOwnership.TransferLocalRef);
		}

		public void PrintText (string text) => service.PrintText (text, null);

		public void LineWrap (int lines) => service.LineWrap (lines, null);
	}
}
