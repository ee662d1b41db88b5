/*
 * Builds the PIN section of a printed ticket from demo defaults: access-number lines, the PIN,
 * fixed dialing instructions, the control number, a formatted customer-service number and the
 * expiry. PrintSection and ToString both rebuild the text on each call, so property changes show
 * on the next print.
 */
using System;
using System.Collections.Generic;
using CustomExtensions;

namespace IxvoLor.Demo_Classes
{
    public class TicketPinCoreSection : ITicketSection
    {
        public IEnumerable<AccessNumber> LocalAccessNumbers { get; set; } = AccessNumber.DemoAccessNumbers();
        public string PinNumber { get; set; } = "111111-222222-333333";
        public string ControlNumber { get; set; } = "218032/123456789";
        public string CustomerService {get; set; } = "18885550199";
        /// <summary>
        /// Defaults to the moment the section is created, not the time it is printed.
        /// </summary>
        public DateTime ExpirationDate { get; set; } = DateTime.Now;

        private string GetPinTicketBody()
        {
            // Lists at most five access numbers, each on its own line ending in a newline.
            var accessNumbersSection = AccessNumber.GetLocalAccessNumbersSection(LocalAccessNumbers);   
            var pinNumberSection = "2- Enter PIN:\n" + PinNumber + "\n";
            var controlNumberSection = "Control Number: " + ControlNumber;
            var customerServiceSection = "Cust. Serv. : " + CustomerService.FormatPhone();
            // Uses the current culture's default date and time format.
            var expirationDateSection = $"Expires on: {ExpirationDate}";
            var pinTicketBody = "1- Dial / Marque\n" + accessNumbersSection + "\n" + pinNumberSection + 
                "\nDOMESTIC CALLS DIAL:\n   1 + Area Code + Phone #\nINTERNATIONAL CALLS DIAL:\n   011 + Country Code +\n   Area Code + Phone #\n\n" + 
                controlNumberSection + "\n" + customerServiceSection + "\n" + expirationDateSection;
            return pinTicketBody;
        }

        public string PrintSection()
        {
            return GetPinTicketBody();
        }

        public override string ToString()
        {
            return GetPinTicketBody();
        }
    }
}
