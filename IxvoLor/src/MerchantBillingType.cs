/*
 * Merchant billing kinds, with explicit values from 0 to 3.
 */
namespace IxvoLor {
	public enum MerchantBillingType {

		NoBilliablePostpaid = 0,
		PrepaidMerchant = 1,
		PrepaidDistributor = 2,
		Postpaid = 3
	}
}
