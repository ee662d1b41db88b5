using SQLite;

namespace IxvoLor
{
    /// <summary>
    /// Link between a biller (its local ID) and a payment option (its ProductId).
    /// </summary>
    public class BPBillerPayment
    {
        [PrimaryKey, AutoIncrement]
        public int ID { get; set; }
        [Indexed]
        public int BillerId { get; set; }
        public string PaymentProductId { get; set; }
    }
}
