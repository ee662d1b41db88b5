using SQLite;

namespace IxvoLor
{
    /// <summary>
    /// Local row for one bill-payment category. ShortName is the key: the billers point to it
    /// through CategoryId and its tile image is the embedded "BP_" + ShortName.
    /// </summary>
    public class BPCategories
    {
        [PrimaryKey, AutoIncrement]
        public int ID { get; set; }
        [Indexed]
        public string ShortName { get; set; }
        public string LongName { get; set; }
    }
}
