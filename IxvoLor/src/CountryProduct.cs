namespace IxvoLor
{
    /// <summary>
    /// Everything sold for one destination country (by its three-letter code): the products of
    /// that country and the groupers assigned to it.
    /// </summary>
    public class CountryProduct : ProductsCollection
    {
        public CountryProduct(Database productsDatabase, string countryCode3) : base(productsDatabase)
        {
            Products = productsDatabase.CombineProductsAndGroupers(productsDatabase.GetProductsAndGroupersInCountryCode(countryCode3));
        }
    }
}
