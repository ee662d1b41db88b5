/*
 * Mirrors IPrinter's operations without the EPrinterType argument; calls return ints, and
 * AvaiablePrinters lists devices by connection type.
 */
using IxvoLor.Droid;
using System.Collections.Generic;

namespace IxvoLor
{
    public interface IRealPrinter
    {
        bool IsPrinterAvailable();
        int OpenPrinter();
        int ClosePrinter();
        List<PrinterDevice> AvaiablePrinters(PrinterConnectionType connType);
        int PrintString(string text);
        int PrintLF();
    }
}
