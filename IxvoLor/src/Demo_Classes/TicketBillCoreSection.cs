/*
 * Prints a bill-payment section as one "Account Number:" line, with a preset demo number as the
 * default.
 */
namespace IxvoLor.Demo_Classes
{
    public class TicketBillCoreSection : ITicketSection
    {
        public string AccountNumber { get; set; } = "54345793235797894";

        public string PrintSection()
        {
            return ToString();
        }

        public override string ToString()
        {
            return "Account Number:" + AccountNumber;
        }
    }
}
