/*
 * Holds one demo sale as it is stored in the JSON sales report: product name, total price, a fixed
 * cashier and the creation time.
 */
using IxvoLor.Demo_Classes;
namespace IxvoLor
{
    using CustomExtensions;
    using Newtonsoft.Json;
    using System;

    public class DemoSale
    {
        public string ProductName { get; set; }
        public decimal ProductPrice { get; set; }
        public string Cashier { get; set; } = "1234";
        public DateTime Date { get; set; } = DateTime.Now;
    }
 }
