/*
 * Merchant account states, with explicit values; Active is the highest at 3.
 */
namespace IxvoLor {
	public enum MerchantStatus {
			
		Suspended = 0,
		Blocked = 1,
		Closed = 2,
		Active = 3
	}
}
