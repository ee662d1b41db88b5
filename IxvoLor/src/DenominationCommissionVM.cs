namespace IxvoLor
{
    /// <summary>
    /// One denomination of a catalog product and the merchant's commission on it.
    /// </summary>
    public class DenominationCommissionVM
    {
        public string Denomination { get; set; }
        public string PercentComission { get; set; }
    }
}
