/*
 * Holds the terminal, merchant, cashier and date-range filters that RemoteCommand serializes to
 * request a sales report.
 */
namespace IxvoLor
{
    public class ReportRequest
    {
        public string SerialNumber { get; set; }

        public int MerchantId { get; set; }

        public int TerminalId { get; set; }

        public string StartDate { get; set; }

        public string EndDate { get; set; }

        public int DateType { get; set; }

        public string Cashier { get; set; }
    }
}
