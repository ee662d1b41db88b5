/*
 * Prints the core of a pinless receipt: a fixed PIN, the formatted phone number and a block
 * listing the demo local access numbers.
 */
using CustomExtensions;
using System.Collections.Generic;

namespace IxvoLor.Demo_Classes
{
    public class TicketPinlessCoreSection : ITicketSection
    {
        public IEnumerable<AccessNumber> LocalAccessNumbers { get; set; } = AccessNumber.DemoAccessNumbers();
        public string PinNumber { get; set; } = "12345";
        /// <summary>
        /// The default is replaced by the order's account number when the order page builds this
        /// section.
        /// </summary>
        public string PhoneNumber { get; set; } = "15555550101";

        public override string ToString() => "Pin Number:" + PinNumber + "\nPhone Number:" + PhoneNumber.FormatPhone() + "\n\nAccess Numbers:\n" + AccessNumber.GetLocalAccessNumbersSection(LocalAccessNumbers);
        public string PrintSection() => this.ToString();
    }
}
