/*
 * Prints the core of a SunPass receipt: the license plate for document payments, or the new
 * transponder balance for replenishments.
 */
namespace IxvoLor.Demo_Classes
{
    public class TicketTollsCoreSection : ITicketSection
    {
        private bool HasDocument { get; set; }
        public decimal UpdatedBalance { get; set; }
        public string LicensePlate { get; set; } = "";

        /// <summary>
        /// The balance is the fixed demo balance plus the amount recharged, so recharging 10 prints
        /// 19.00.
        /// </summary>
        public TicketTollsCoreSection(bool hasDocument, decimal amountRecharged)
        {
            this.HasDocument = hasDocument;
            UpdatedBalance = DemoTollPage.GetDemoBalance();
            this.UpdatedBalance += amountRecharged;
        }

        public string PrintSection() => this.ToString();

        /// <summary>
        /// HasDocument comes from the order request and picks which single line is printed.
        /// </summary>
        public override string ToString()
        {
            // Sunpass docs only show license plate
            if (HasDocument) return "License Plate:" + LicensePlate;

            // transporder
            return string.Format("Updated Balance:{0:C2}", UpdatedBalance);
        }
    }
}
