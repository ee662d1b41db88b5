/*
 * Product category ids as explicit values from 245 to 250 in a row. Casting any other int to this
 * enum gives an unnamed value rather than an error.
 */
namespace IxvoLor {
    public enum ProductCategory
    {
        PrepaidPhoneCard = 245, //ProductCategories[PrepaidPhoneCards] = '245'
        PrepaidPinless = 246, //ProductCategories[PrepaidPinLess] = '246'
        PrepaidOthers = 247,  // ProductCategories[PrepaidOthers] = '247'
        WirelessNationalRecharge = 248, // ProductCategories[WirelessNationalRecharge] = '248'
        WirelessInternationalRecharge = 249, // ProductCategories[WirelessInternationalRecharge] = '249'
        BillPaymentToll = 250, // ProductCategories[BillPaymentToll] = '250'
	}
}
