namespace IxvoLor.Droid
{
    /// <summary>
    /// The results Printer_Android returns besides the native printer's own (0 is success there too).
    /// </summary>
    public enum PrinterResponse
    {
        Success = 0,
        ErrorOpenPrinter = -1
    }
}
