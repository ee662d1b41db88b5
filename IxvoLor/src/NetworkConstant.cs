/*
 * Complete endpoint addresses held as string constants, so no base address is combined with them
 * at run time. Matching relative paths live in NetworkResources and hosts in NetworkServices, but
 * nothing links these classes, so editing an entry here leaves them unchanged, and the reverse.
 * The scheme is set per entry, some http and some https, and two hosts are used.
 */
namespace IxvoLor
{
	public static class NetworkConstant
	{
		public const string BaseAddress = "http://prepaidupdate.vendor-online.example";
        public const string ReportsAddress = "http://api.service-hub.example/api/Sales/GetPaxTerminalSales";
        public const string OrdersAddress = "http://api.service-hub.example/api/orders/addorder";
		public const string SimOrdersAddress = "http://api.service-hub.example/api/v2/orders/addactivatesimorder";
		public const string ExecuteOrdersAddress = "http://api.service-hub.example/api/orders/executeorder";
        public const string BillPaymentAddress = "http://api.service-hub.example/api/billpayment";
	    /// <summary>
	    /// Ends with a slash, so any text appended becomes the final path segment of the request
	    /// address.
	    /// </summary>
	    public const string SunPassDocumentInfoAddress = "http://api.service-hub.example/api/v2/tolls/inquiry/document/";
        /// <summary>
        /// Also ends with a slash; an appended value becomes the last path segment, as with the
        /// document entry above.
        /// </summary>
        public const string SunpassTransponderInfoAddress = "http://api.service-hub.example/api/v2/tolls/inquiry/transponder/";
        public const string ComcastPlansProductsRequestAddress = "http://api.service-hub.example/api/comcast/GetPlansAvailable";
        /// <summary>
        /// The only entry here without the api prefix in its path, and it ends with a slash for an
        /// appended segment.
        /// </summary>
        public const string OrderPresentationAddress = "https://api.service-hub.example/orders/index/";
		public const string PasswordVerification = "https://api.service-hub.example/api/Merchant/ValidateBySerial";
		public const string EmailSender = "http://api.service-hub.example/api/ReceiptServices/SendEmail";
		public const string SmsSender = "https://services.vendor-corp.example/sms/SendSMS/send";

		/// <summary>
		/// Same path as AccountRegistration below, but on the main api host rather than the lead
		/// host.
		/// </summary>
		public const string TerminalRegistration = "http://api.service-hub.example/api/merchant/AddMerchantLeadInfomation";
		public const string MerchantBillingInfo = "http://api.service-hub.example/api/merchant/GetMerchantFinancialInfo";
		public const string MerchantInvoices = "http://api.service-hub.example/api/merchant/GetMerchantInvoices";
		public const string MerchantInvoiceDetails = "http://api.service-hub.example/api/merchant/GetMerchantInvoiceDetails";
		public const string MerchantCatalog = "http://api.service-hub.example/api/merchant/GetMerchantCatalog";

        /// <summary>
        /// This entry and the next two use the lead host, not the main api host.
        /// </summary>
        public const string AccountRegistration = "https://leadapi.service-hub.example/api/lead/AddMerchantLeadInfomation";
        public const string AccountBillingRegistration = "https://leadapi.service-hub.example/api/Check/ValidateAccount";
        public const string CreateMerchant = "https://leadapi.service-hub.example/api/merchant/CreateMerchant";
        public const string ValidateAccountBilling = "https://api.service-hub.example/api/Check/CheckBilling";
		public const string PendingOrders = "https://api.service-hub.example/api/orders/GetOrders";
		public const string RemovePendingOrder = "https://api.service-hub.example/api/orders/RemovePendingOrder";
		public const string ToggleMerchantDemoMode = "https://api.service-hub.example/api/merchant/ToggleMerchantTerminalDemoMode";
		public const string PortInCarriers = "http://api.service-hub.example/api/activationcenter/GetPortInCarriersByProductMainCode";
	}
}
