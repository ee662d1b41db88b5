/*
 * Prints an order's product, amount, tax, fee, total and timestamp, with each label padded so the
 * colons line up.
 */
using System;

namespace IxvoLor.Demo_Classes
{
    public class TicketSalesSumarySection : ITicketSection
    {
        public string ProductName { get; set; }
        public decimal Amount { get; set; }
        public decimal Tax { get; set; }
        public decimal Fee { get; set; }
        /// <summary>
        /// Computed, not stored; e.g. 20 + 1.40 + 1 gives 22.40, the same sum the order page saves
        /// as the sale price.
        /// </summary>
        decimal Total => Amount + Tax + Fee;
        /// <summary>
        /// Captured once, when the section is created, in the current culture's short date and time
        /// formats.
        /// </summary>
        public string Date { get; set; } = DateTime.Today.ToShortDateString() + " " + DateTime.Now.ToShortTimeString();

        public override string ToString() 
            => "Product : " + ProductName 
            + "\n" + string.Format("{0}  : {1:C2}\n", "Amount", Amount) 
            + string.Format("{0}     : {1:C2}\n", "Tax", Tax) + string.Format("{0}     : {1:C2}\n", "Fee", Fee) 
            + string.Format("{0}   : {1:C2}\n", "Total", Total) 
            + "Date    : " + Date;
        public string PrintSection() => this.ToString();
    }
}
