/*
 * Routes printing calls to one IRealPrinter held in the Printer property. OpenPrinter creates an
 * OtherPrinter or SiiPrinter for the requested type and opens it, the print methods forward to it,
 * and ClosePrinter closes and clears it. OpenPrinter must therefore run before PrintString,
 * PrintLF, AvaiablePrinters or ClosePrinter. IsPrinterAvailable checks a fresh instance and leaves
 * Printer untouched.
 */
using System;
using System.Collections.Generic;
using Xamarin.Forms;
using Android.Content;
using Android.App;

using Java.IO;
using IxvoLor.Droid;



[assembly: Xamarin.Forms.Dependency(typeof(IxvoLor.Droid.Printer_Android))]
namespace IxvoLor.Droid
{
    public class Printer_Android : IPrinter
    {
        public IRealPrinter Printer { get; set; }

        public Context Context { get { return Android.App.Application.Context; } }

        public bool IsPrinterAvailable(EPrinterType type)
        {
            switch (type)
            {
                case EPrinterType.OTHER:
                    var other = new OtherPrinter();
                    return other.IsPrinterAvailable();


                case EPrinterType.SII:
                    var sii = new SiiPrinter();
                    return sii.IsPrinterAvailable();
            }

            return false;
        }

        public int OpenPrinter(EPrinterType type)
        {
            // A held printer is reported as success without being reopened, so a second open with
            // another type keeps the first printer.
            if (Printer != null)
            {
                return (int)PrinterResponse.Success;
            }

            // A type with no case leaves Printer null, so the call below throws and is reported as
            // ErrorOpenPrinter.
            switch (type)
            {
                case EPrinterType.OTHER:
                    Printer = new OtherPrinter();
                    break;

                case EPrinterType.SII:
                    Printer = new SiiPrinter();
                    break;
            }

            try
            {
                var result = Printer.OpenPrinter();
                return result;
            }
            catch (Exception ex)
            {
                return (int)PrinterResponse.ErrorOpenPrinter;
            }
        }

        public int PrintString(string text)
        {
            var i = Printer.PrintString(text);

            return i;
        }

        public int ClosePrinter()
        {
            int i = Printer.ClosePrinter();

            // Clearing it lets the next OpenPrinter build a new printer.
            Printer = null;

            return i;
        }

        public int PrintLF()
        {
            return Printer.PrintLF();
        }

        public List<PrinterDevice> AvaiablePrinters(PrinterConnectionType connType)
        {
            return Printer.AvaiablePrinters(connType);
        }

    }
}
