using SQLite;

namespace IxvoLor
{
    /// <summary>
    /// Local row for one delivery option of a bill payment (for example same day or next day),
    /// keyed by ProductId and shared by the billers that offer it.
    /// </summary>
    public class BPPaymentOptions
    {
        [PrimaryKey, AutoIncrement]
        public int ID { get; set; }
        [Indexed]
        public string ProductId { get; set; }
        public decimal FeeAmount { get; set; }
        public string PaymentDescription { get; set; }
        public string PaymentDescriptionAfterCutOff { get; set; }
    }
}
