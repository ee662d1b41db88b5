namespace IxvoLor
{
    /// <summary>
    /// The international top-up products (with their groupers), as the INTERNATIONAL start intent
    /// lists them.
    /// </summary>
    public class InternationalTopUp : ProductsCollection
    {
        public InternationalTopUp(Database productsDatabase) : base(productsDatabase)
        {
            Products = productsDatabase.CombineProductsAndGroupers(productsDatabase.GetReloadProducts(ProductType_Old.InternationalTopup));
        }
    }
}
