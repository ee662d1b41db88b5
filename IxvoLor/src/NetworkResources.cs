/*
 * Relative endpoint paths with no host and no leading slash, to be joined to a base address such
 * as those in NetworkServices or NetworkServicesDev. For example, the api base, then a slash, then
 * OrdersAddress, gives the same address as NetworkConstant.OrdersAddress. Entries are kept apart
 * from NetworkConstant, so each class must be edited on its own.
 */
namespace IxvoLor
{
	public static class NetworkResources
	{
        public const string ReportsAddress = "api/Sales/GetPaxTerminalSales";
        public const string OrdersAddress = "api/orders/addorder";
		/// <summary>
		/// Differs from NetworkConstant.SimOrdersAddress, which uses a v2 orders path.
		/// </summary>
		public const string SimOrdersAddress = "api/activationcenter/addactivatesimorder";
		public const string ExecuteOrdersAddress = "api/orders/executeorder";
        public const string BillPaymentAddress = "api/billpayment";
        /// <summary>
        /// Unlike the tolls entries in NetworkConstant, these two sunpass paths have no trailing
        /// slash.
        /// </summary>
        public const string SunPassDocumentInfoAddress = "api/sunpass/getsunpassdocumentsinfo";
        public const string SunpassTransponderInfoAddress = "api/sunpass/getsunpasstransporderinfonoauth";
        public const string PasswordVerification = "api/Merchant/ValidateBySerial";
		public const string EmailSender = "api/ReceiptServices/SendEmail";
		/// <summary>
		/// The only path without the api prefix. Joined to the last base address in
		/// NetworkServices, it gives the same address as NetworkConstant.SmsSender.
		/// </summary>
		public const string SmsSender = "sms/SendSMS/send";

		public const string TerminalRegistration = "api/merchant/AddMerchantLeadInfomation";
		public const string MerchantBillingInfo = "api/merchant/GetMerchantFinancialInfo";
		public const string MerchantInvoices = "api/merchant/GetMerchantInvoices";
		public const string MerchantInvoiceDetails = "api/merchant/GetMerchantInvoiceDetails";
		public const string MerchantCatalog = "api/merchant/GetMerchantCatalog";

        public const string AccountRegistration = "api/lead/AddMerchantLeadInfomation";
        public const string AccountBillingRegistration = "api/Check/ValidateAccount";
        public const string CreateMerchant = "api/merchant/CreateMerchant";
        public const string ValidateAccountBilling = "api/Check/CheckBilling";
		public const string PendingOrders = "api/orders/GetOrders";
		public const string RemovePendingOrder = "api/orders/RemovePendingOrder";
		public const string ToggleMerchantDemoMode = "api/merchant/ToggleMerchantTerminalDemoMode";
		public const string PortInCarriers = "api/activationcenter/GetPortInCarriersByProductMainCode";
	}
}
