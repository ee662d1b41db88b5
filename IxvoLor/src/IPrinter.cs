/*
 * Abstracts printer access by printer type; most calls return ints, and AvaiablePrinters lists
 * devices for a connection type.
 */
using IxvoLor.Droid;
using System.Collections.Generic;

namespace IxvoLor
{
    public interface IPrinter
	{
		bool IsPrinterAvailable(EPrinterType type);
        int OpenPrinter(EPrinterType type);
		int ClosePrinter();
        List<PrinterDevice> AvaiablePrinters(PrinterConnectionType connType);
		int PrintString(string text);
		int PrintLF();
    }
}
