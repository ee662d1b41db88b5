/*
 * Prints one sale as Cashier, Date, Product and Price lines, copying the values from a DemoSale
 * once, at construction.
 */
using System;

namespace IxvoLor.Demo_Classes
{
    public class TicketSaleReportSection : ITicketSection
    {
        public string Cashier { get; set; }
        public DateTime Date { get; set; }
        public string ProductName { get; set; }
        public decimal ProductPrice { get; set; }

        public TicketSaleReportSection(DemoSale sale)
        {
            Cashier = sale.Cashier;
            Date = sale.Date;
            ProductName = sale.ProductName;
            ProductPrice = sale.ProductPrice;
        }

        public string PrintSection()
        {
            return ToString();
        }

        public override string ToString()
        {
            // Price uses two-decimal currency format in the current culture, so 2.5 prints as
            // $2.50 under en-US.
            return "Cashier:" + Cashier + "\n" + $"Date:{Date}\n" + "Product:" + ProductName + "\n" + $"Price:{ProductPrice:C2}";
        }
    }
}
