/*
 * Prints the demo store header (name, address, merchant ID and formatted phone), each on its own
 * line, for the top of receipts and sales reports.
 */
using CustomExtensions;

namespace IxvoLor.Demo_Classes
{
    public class TicketMerchantSection : ITicketSection
    {

        public string Name { get; set; } = "SAMPLE DEMO STORE";
        public string Direction { get; set; } = "100 EXAMPLE AVE";
        public string Mid { get; set; } = "834";
        public string PhoneNumber { get; set; } = "5555550100";

        public override string ToString() => Name + "\n" + Direction + "\nMID:" + Mid + "\n" + PhoneNumber.FormatPhone() + "\n";
        public string PrintSection() => this.ToString();
    }
}
