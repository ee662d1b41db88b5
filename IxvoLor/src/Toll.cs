/*
 * SQLite row holding a minimum and maximum amount for one product ID.
 */
using IxvoLor.Resx;

using SQLite;

namespace IxvoLor
{
    public class Toll
    {
        [PrimaryKey, AutoIncrement]
        public int ID { get; set; }
        /// <summary>
        /// Indexed so that rows can be looked up by product.
        /// </summary>
        [Indexed]
        public int ProductID { get; set; }
        public decimal MinAmount { get; set; }
        public decimal MaxAmount { get; set; }
    }
}
