/*
 * Describes one product for an order: name, code, decimal price and taxable flag.
 */
namespace IxvoLor.Droid
{
    public class OrderProduct
    {
        public string ProductName { get; set; }
        public string ProductCode { get; set; }
        public decimal Price { get; set; }
        public bool IsTaxable { get; set; }
    }
}
