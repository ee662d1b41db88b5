/*
 * Prints a sales-report footer as one Total line in the current culture's two-decimal currency
 * format.
 */
namespace IxvoLor.Demo_Classes
{
    public class TicketSalesReportFooterSection : ITicketSection
    {
        public decimal Total { get; set; }

        public string PrintSection()
        {
            return ToString();
        }

        public override string ToString()
        {
            return $"Total:{Total:C2}";
        }
    }
}
