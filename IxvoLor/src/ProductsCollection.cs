using System.Collections.Generic;
using System.Linq;

namespace IxvoLor
{
    /// <summary>
    /// Base of the product lists a ProductSelectPage shows. Each subclass fills Products from the
    /// database it is given; the list holds Products and ProductGroupers side by side.
    /// </summary>
    public class ProductsCollection
    {
        public IEnumerable<BaseClass> Products { get; set; }

        /// <summary>
        /// Starts empty; the subclass constructor reads its products from the database.
        /// </summary>
        public ProductsCollection(Database database)
        {
            Products = Enumerable.Empty<BaseClass>();
        }
    }
}
