/*
 * Plain data holder for a terminal's business, contact and device details, plus source and payment
 * type; every field is a settable string with no validation or defaults.
 */
namespace IxvoLor
{
    public class TerminalInformation
    {
        public string BusinessName { get; set; }
        public string Address { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }
        public string Country { get; set; }
        public string Phone { get; set; }
        public string Email { get; set; }
        public string ContactName { get; set; }
        public string SerialNumber { get; set; }
        public string Source { get; set; }
        public string PaymentType { get; set; }
    }
}
