namespace IxvoLor
{
    /// <summary>
    /// The sale sent to the addorder service. The pages fill the product, amount and account
    /// fields; PlaceOrderPage adds the merchant, terminal, fee and tax before it is sent, and
    /// RemoteCommand stamps OrderDate.
    /// </summary>
    public class AddOrderRequest
    {
        public string MerchantId { get; set; }
        public string TerminalId { get; set; }
        public string SerialNumber { get; set; }
        public string SystemType { get; set; }
        public string OrderDate { get; set; }

        public string ProductMainCode { get; set; }
        public decimal Amount { get; set; }
        public decimal Fee { get; set; }
        public decimal Tax { get; set; }

        public string AccountNumber { get; set; }
        public string AltAccountNumber { get; set; }
        public string PhoneNumber { get; set; }
        public string AccountPin { get; set; }
        public string AccountEmail { get; set; }

        /// <summary>
        /// Plan inquiries (PurchaseId, ZipCode) and toll inquiries (HasSunPassDocuments,
        /// LicensePlate, PaymentKeyWord) carry their reference here.
        /// </summary>
        public string PurchaseId { get; set; }
        public string ZipCode { get; set; }
        public bool HasSunPassDocuments { get; set; }
        public string LicensePlate { get; set; }
        public string PaymentKeyWord { get; set; }

        /// <summary>
        /// Bill payment fields: the payment option chosen (VendorId) and the biller's extra data.
        /// </summary>
        public string VendorId { get; set; }
        public string CustomerName { get; set; }
        public string SenderName { get; set; }
        public string SenderAddress { get; set; }
        public string SenderPhoneNumber { get; set; }
        public string AddInfo1 { get; set; }
        public string AddInfo2 { get; set; }
    }
}
