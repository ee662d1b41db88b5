namespace IxvoLor
{
    /// <summary>
    /// The long-distance (PIN) cards, combined with their groupers.
    /// </summary>
    public class LongDistanceCards : ProductsCollection
    {
        public LongDistanceCards(Database productsDatabase) : base(productsDatabase)
        {
            Products = productsDatabase.CombineProductsAndGroupers(productsDatabase.GetLongDistanceProducts());
        }
    }
}
