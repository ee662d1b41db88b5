namespace IxvoLor
{
    /// <summary>
    /// The pinless products (reloads marked IsPinless), combined with their groupers.
    /// </summary>
    public class PinlessTopUp : ProductsCollection
    {
        public PinlessTopUp(Database productsDatabase) : base(productsDatabase)
        {
            Products = productsDatabase.CombineProductsAndGroupers(productsDatabase.GetPinlessProducts());
        }
    }
}
