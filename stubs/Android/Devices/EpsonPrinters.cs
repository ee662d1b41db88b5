// Stand-in for the Epson-type printer wrapper, the Java classes com/synelio/epsonsdk/EpsonDiscovery, EpsonPrinter and
// PrinterStatus: discovery lists the printers attached to the device (EpsonPrinters.Targets, each a map with its
// "target"); a printer connects to one, builds a command buffer (text, text size, feed, image, barcode, cut) and
// sends it to the paper "epson".
using System.Collections.Generic;
using System.Linq;
using Android.Content;
using Android.Graphics;
using Java.Lang;
using Jvm;

namespace Devices
{
	public static class EpsonPrinters
	{
		/// <summary>The targets of the printers attached to the device.</summary>
		public static List<string> Targets { get; } = new List<string> { "TCP:192.168.1.20" };
	}

	[JavaClass ("com/synelio/epsonsdk/EpsonDiscovery")]
	sealed class EpsonDiscovery
	{
		readonly List<object> printers = new List<object> ();

		[JavaMember ("(Landroid/content/Context;)V")]
		EpsonDiscovery (Context context)
		{
		}

		[JavaMember ("startDiscovery.()V")]
		void StartDiscovery ()
		{
			lock (printers) {
				printers.Clear ();
				printers.AddRange (EpsonPrinters.Targets.Select (t => new Dictionary<string, string> { ["target"] = t }));
			}
		}

		[JavaMember ("stopDiscovery.()V")]
		void StopDiscovery ()
		{
		}

		[JavaMember ("getPrinterList.()Ljava/util/ArrayList;")]
		List<object> GetPrinterList () => printers;
	}

	[JavaClass ("com/synelio/epsonsdk/PrinterStatus")]
	sealed class EpsonPrinterStatus
	{
		internal EpsonPrinterStatus (bool connected)
		{
			Connection = connected ? 1 : 0;
		}

		/// <summary>PrinterValue.TRUE (1) or FALSE (0).</summary>
		internal int Connection { [JavaMember ("getConnection.()I")] get; }
	}

	[JavaClass ("com/synelio/epsonsdk/EpsonPrinter")]
	sealed class EpsonPrinter
	{
		// PrinterValue.BARCODE_* by value.
		static readonly string[] symbologies = { "UPC_A", "UPC_E", "EAN13", "JAN13", "EAN8", "JAN8", "CODE39", "ITF", "CODABAR",
			"CODE93", "CODE128", "GS1_128", "GS1_DATABAR_OMNIDIRECTIONAL", "GS1_DATABAR_TRUNCATED", "GS1_DATABAR_LIMITED", "GS1_DATABAR_EXPANDED" };
		readonly Page buffer = new Page ();
		string target;

		[JavaMember ("(Landroid/content/Context;)V")]
		EpsonPrinter (Context context)
		{
		}

		[JavaMember ("getPrinterStatus.()Lcom/synelio/epsonsdk/PrinterStatus;")]
		EpsonPrinterStatus GetPrinterStatus () => new EpsonPrinterStatus (target != null);

		[JavaMember ("connect.(Ljava/lang/String;)Z")]
		bool Connect (string target)
		{
			if (this.target != null)
				throw new IllegalStateException ("Already connected to " + this.target);
			if (!EpsonPrinters.Targets.Contains (target))
				return false;
			this.target = target;
			return true;
		}

		[JavaMember ("disconnect.()V")]
		void Disconnect () => target = null;

		[JavaMember ("canPrint.(Lcom/synelio/epsonsdk/PrinterStatus;)Z")]
		bool CanPrint (EpsonPrinterStatus status) => status != null && status.Connection == 1 && target != null;

		[JavaMember ("clearCommandBuffer.()V")]
		void ClearCommandBuffer () => buffer.Clear ();

		[JavaMember ("addText.(Ljava/lang/String;)V")]
		void AddText (string text) => buffer.Text (text);

		[JavaMember ("addTextSize.(II)V")]
		void AddTextSize (int width, int height) => buffer.Mark ($"size {width}x{height}");

		[JavaMember ("addFeedLine.(I)V")]
		void AddFeedLine (int number) => buffer.Feed (number);

		[JavaMember ("addImage.(Landroid/graphics/Bitmap;IIIIIIIDI)V")]
		void AddImage (Bitmap data, int x, int y, int width, int height, int color, int mode, int halftone, double brightness, int compress)
		{
			if (data == null)
				throw new IllegalArgumentException ("ERR_PARAM: no image");
			buffer.Mark ($"image {width}x{height}");
		}

		[JavaMember ("addBarCode.(Ljava/lang/String;IIIII)V")]
		void AddBarCode (string text, int type, int hri, int font, int width, int height)
		{
			if (type < 0 || type >= symbologies.Length || string.IsNullOrEmpty (text))
				throw new IllegalArgumentException ($"ERR_PARAM: barcode type {type}");
			buffer.Mark ($"barcode {symbologies [type]} {text}");
		}

		[JavaMember ("addCut.(I)V")]
		void AddCut (int type) => buffer.Mark ("cut");

		[JavaMember ("sendToPrinter.()V")]
		void SendToPrinter ()
		{
			if (target == null)
				throw new IllegalStateException ("ERR_DISCONNECT: not connected");
			PaperLog.Print ("epson", buffer.ToString ());
		}
	}
}
