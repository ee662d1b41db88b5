using System;
namespace IxvoLor
{
	/// <summary>
	/// ProductType Enum for product type
	/// </summary>
	public enum ProductType
	{
		/// <summary>
		/// Server product type ids; not in numeric order, so TollOneTimePayment is 251 while
		/// GiftCardActivation is 244.
		/// </summary>
		WirelessPortIn = 233,
		AccountInquiry = 238,
		Pin = 239,
		AccountReload = 240,
		TollAccountReload = 241,
		TollDocumentPayment = 242,
		TollOneTimePayment = 251,
		WirelessSimActivation = 243,
		GiftCardActivation = 244
	}
}
