/*
 * Drives a built-in printer through native functions in cprinter.so, registered as an IRealPrinter
 * dependency. Callers open the printer, print text and line feeds, and then close it. Availability
 * is tested by opening and closing once: a failed native call, e.g. a missing library, means
 * unavailable.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Android.Runtime;
using Java.Lang;
using IxvoLor;
using IxvoLor.Droid;

[assembly: Xamarin.Forms.Dependency(typeof(OtherPrinter))]
namespace IxvoLor.Droid
{
    public class OtherPrinter : IRealPrinter
    {
        [DllImport("cprinter.so", EntryPoint = "Java_android_pt_Cprinter_openPrinter")]
        private static extern int openPrinter();
        [DllImport("cprinter.so", EntryPoint = "Java_android_pt_Cprinter_printString")]
        private static extern int printString(IntPtr env, IntPtr jniClass, IntPtr s);
        [DllImport("cprinter.so", EntryPoint = "Java_android_pt_Cprinter_printLF")]
        private static extern int printLF();
        [DllImport("cprinter.so", EntryPoint = "Java_android_pt_Cprinter_closePrinter")]
        private static extern int closePrinter();

        public bool IsPrinterAvailable()
        {
            try
            {
                // The native return value is ignored; only an exception counts as unavailable.
                var result = openPrinter();
                closePrinter();
                return true;
            }
            catch (System.Exception e)
            {
                return false;
            }
        }
        public int OpenPrinter() => openPrinter();

        public int PrintString(string text)
        {

            // The entry points follow JNI naming, so printString expects the JNI environment and a
            // class handle first. The class of java.lang.Object is passed as that class.
            var jniClass = JNIEnv.FindClass(typeof(Java.Lang.Object));

            // The text is wrapped as a Java string so its handle can be passed to the native call.
            Java.Lang.String JavaString = new Java.Lang.String(text);

            var result = OtherPrinter.printString(JNIEnv.Handle, jniClass, JavaString.Handle);
            
            return result;

        }

        public List<PrinterDevice> AvaiablePrinters(PrinterConnectionType connType)
        {
            // Listing devices is not supported by this printer and always throws.
            throw new NotSupportedException();
        }

        public int ClosePrinter() => closePrinter();

        public int PrintLF() => printLF();
    }
}
