// Stand-in for the Star-type printer wrapper, the Java classes com/synelio/starmicrosdk/StarPrinter and the enums of
// StarConstant: the printer on StarPrinters.PortName (null when none is attached) prints a page of text, image and
// barcode, cut, on the paper "star".
using Android.Content;
using Android.Graphics;
using Java.Lang;
using Jvm;

namespace Devices
{
	public static class StarPrinters
	{
		/// <summary>The port of the printer attached to the device; null when there is none.</summary>
		public static string PortName { get; set; } = "TCP:192.168.1.30";
	}

	[JavaClass ("com/synelio/starmicrosdk/StarConstant$AlignmentPosition", Constants = "Center Left Right")]
	static class StarAlignmentPosition
	{
	}

	[JavaClass ("com/synelio/starmicrosdk/StarConstant$BarcodeSymbology", Constants = "Code128 Code39 Code93 ITF JAN13 JAN8 NW7 UPCA UPCE")]
	static class StarBarcodeSymbology
	{
	}

	[JavaClass ("com/synelio/starmicrosdk/StarConstant$BarcodeWidth", Constants = "Mode1 Mode2 Mode3 Mode4 Mode5 Mode6 Mode7 Mode8 Mode9")]
	static class StarBarcodeWidth
	{
	}

	[JavaClass ("com/synelio/starmicrosdk/StarPrinter")]
	sealed class StarPrinter
	{
		readonly Page page = new Page ();
		readonly string portName = StarPrinters.PortName;

		[JavaMember ("(Landroid/content/Context;)V")]
		StarPrinter (Context context)
		{
		}

		[JavaMember ("getPrinterPortName.()Ljava/lang/String;")]
		string GetPrinterPortName () => portName;

		[JavaMember ("addBeginPage.()V")]
		void AddBeginPage () => page.Clear ();

		[JavaMember ("addEndPage.()V")]
		void AddEndPage ()
		{
		}

		[JavaMember ("addText.(Ljava/lang/String;I)V")]
		void AddText (string text, int textSize) => page.Text (text);

		/// <summary>No image (the logo could not be had) prints nothing.</summary>
		[JavaMember ("addImageWithAlignment.(Landroid/graphics/Bitmap;ILcom/synelio/starmicrosdk/StarConstant$AlignmentPosition;)V")]
		void AddImageWithAlignment (Bitmap data, int width, JavaEnum alignment)
		{
			if (data != null)
				page.Mark ($"image {data.Width}x{data.Height} {alignment}");
		}

		[JavaMember ("addBarCode.(Ljava/lang/String;Lcom/synelio/starmicrosdk/StarConstant$BarcodeSymbology;Lcom/synelio/starmicrosdk/StarConstant$BarcodeWidth;IZ)V")]
		void AddBarCode (string text, JavaEnum type, JavaEnum width, int height, bool hri)
		{
			if (type == null || width == null)
				throw new NullPointerException ("barcode symbology or width");
			page.Mark ($"barcode {type.Name.ToUpperInvariant ()} {text}");
		}

		[JavaMember ("addCut.()V")]
		void AddCut () => page.Mark ("cut");

		[JavaMember ("print.()V")]
		void Print ()
		{
			if (portName == null)
				throw new IllegalStateException ("No printer port.");
			PaperLog.Print ("star", page.ToString ());
			page.Clear ();
		}
	}
}
