namespace IxvoLor
{
    /// <summary>
    /// One row of the general search: a product, a grouper or a biller, under its Category.
    /// </summary>
    public class ProductsGeneralSearchVM
    {
        public int Id { get; set; }
        public string Name { get; set; }
        public string Category { get; set; }
        public int GrouperId { get; set; }
        public int TypeId { get; set; }
    }
}
