/*
 * Registers SiiPrinter with the Xamarin.Forms DependencyService as an IRealPrinter implementation.
 * Its listing, open, close, availability, line-feed and print methods each throw
 * NotSupportedException, so a caller resolving it through the service gets that exception instead
 * of a result.
 */
using IxvoLor;
using IxvoLor.Droid;
using Xamarin.Forms;
using System.Collections.Generic;

[assembly: Dependency(typeof(SiiPrinter))]
namespace IxvoLor.Droid
{
    public class SiiPrinter : IRealPrinter
    {
         /// <summary>
         /// Every member throws, so this type cannot print anything.
         /// </summary>
         public SiiPrinter(){

        }

        public List<PrinterDevice> AvaiablePrinters(PrinterConnectionType connType)
        {
            throw new System.NotSupportedException();
        }

        public int OpenPrinter()
        {
            throw new System.NotSupportedException();
        }

        public int ClosePrinter()
        {
            throw new System.NotSupportedException();
        }

        /// <summary>
        /// A caller that checks availability before printing gets the exception here rather than
        /// false.
        /// </summary>
        public bool IsPrinterAvailable()
        {
            throw new System.NotSupportedException();
        }

        public int PrintLF()
        {
            throw new System.NotSupportedException();
        }

        public int PrintString(string text)
        {
            throw new System.NotSupportedException();
        }
    }
}
