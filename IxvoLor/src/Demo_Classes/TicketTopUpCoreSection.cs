/*
 * Prints the formatted phone number on a top-up receipt; the order page replaces the default with
 * the account number.
 */
using CustomExtensions;

namespace IxvoLor.Demo_Classes
{
    public class TicketTopUpCoreSection : ITicketSection
    {
        public string PhoneNumber { get; set; } = "15555550102";

        public override string ToString() => "Phone Number:" + PhoneNumber.FormatPhone();
        public string PrintSection() => this.ToString();
    }
}
