namespace IxvoLor
{
    /// <summary>
    /// The domestic top-up products (with their groupers), as the DOMESTIC start intent lists them.
    /// </summary>
    public class DomesticTopUp : ProductsCollection
    {
        public DomesticTopUp(Database productsDatabase) : base(productsDatabase)
        {
            Products = productsDatabase.CombineProductsAndGroupers(productsDatabase.GetReloadProducts(ProductType_Old.DomesticTopup));
        }
    }
}
