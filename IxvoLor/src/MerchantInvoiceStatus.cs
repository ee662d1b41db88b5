/*
 * Invoice states, with explicit values from Opened 0 to Paid 3.
 */
namespace IxvoLor {
	public enum MerchantInvoiceStatus {
			
		Opened = 0,
		SentToCollect = 1,
		Returned = 2,
		Paid = 3
	}
}
