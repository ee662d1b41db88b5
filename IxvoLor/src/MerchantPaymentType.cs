/*
 * Merchant payment methods; Ach is 0 and Statement is 1.
 */
namespace IxvoLor {
	public enum MerchantPaymentType {
			
		Ach = 0,
		Statement = 1
	}
}
