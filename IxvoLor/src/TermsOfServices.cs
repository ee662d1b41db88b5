/*
 * Builds the registration agreement text shown to an applicant. There are two fixed variants,
 * chosen by a flag. Both are assembled by concatenation from literals, the app name, and the sales
 * email and phone number. Those values are read from their static fields at each call, so a
 * changed field shows up in the next text produced.
 */
namespace IxvoLor
{
    public static class TermsOfServices
    {
        /// <summary>
        /// Returns the full agreement as one string. When runningOnClover is true, the text adds
        /// consent to a small test debit on the bank account, credited back within days, and names
        /// a second firm in place of "its authorized affiliates".
        /// </summary>
        public static string GetTermsOfServices (bool runningOnClover)
        {
            // Inserted into the "the ... App" phrase of both variants.
            var appName = "Prepaid";

            // This flag is the only input that changes the wording; all other parts are fixed.
            if (runningOnClover)
            {
                // Both variants also cover: consent to a consumer or commercial credit report,
                // selling under the online terms of service, fees and discounts per the schedule
                // under My Account, and daily ACH debits for open invoices.
                return "This registration serves as an Application to become a “Merchant” or authorized user of " +
                    "the " + appName + " App, enabling the Clover to sell Prepaid Products and Services “Prepaid” as " +
                    "well as performing bill payments to certain providers. By applying, you are authorizing Alriren " +
                    "America, Inc “Alriren” and " +
                    "Altaria Systems to conduct a personal or business consumer report about the applicant and/or " +
                    "business from a consumer and/or commercial credit reporting agency." +
                    "You also agree to allow Alriren to debit your designated bank account via ACH in the amount " +
                    "of no more than $0.01 to confirm the designated bank account prior to approval (“test transaction”). " +
                    "The test transaction amount will be credited back to the designated bank account within 3-5 business " +
                    "days." +
                    "Once approved, Merchant agrees to sell according to the Terms of Service available on " +
                    "www.prepaidsite.example/tos. Merchant will earn a fee for each bill payment transaction and a discount on " +
                    "Prepaid products sold according to the schedule listed in the Settings section of the App, under “My Account”. " +
                    "Merchant further authorizes Alriren to perform ACH debits to the designated bank account on a daily basis as " +
                    "needed for any open invoices relating to Bill Payments or Prepaid Sales processed through use of the App. " +
                    "For more information, please email " + AlrirenEmails.SalesEmail + 
                    " or call " + AlrirenNumbers.CustomerServiceSales + ".";
            }
            else
            {
                // This variant leaves out the test-debit paragraph and any mention of a specific
                // device.
                return "This registration serves as an Application to become a “Merchant” or authorized user of " +
                    "the " + appName + " App, enabling to sell Prepaid Products and Services “Prepaid” as " +
                    "well as performing bill payments to certain providers. By applying, you are authorizing Alriren " +
                    "America, Inc “Alriren” and " +
                    "its authorized affiliates to conduct a personal or business consumer report about the applicant and/or " +
                    "business from a consumer and/or commercial credit reporting agency." +
                    "Once approved, Merchant agrees to sell according to the Terms of Service available on " +
                    "www.prepaidsite.example/tos. Merchant will earn a fee for each bill payment transaction and a discount on " +
                    "Prepaid products sold according to the schedule listed in the Settings section of the App, under “My Account”. " +
                    "Merchant further authorizes Alriren to perform ACH debits to the designated bank account on a daily basis as " +
                    "needed for any open invoices relating to Bill Payments or Prepaid Sales processed through use of the App. " +
                    "For more information, please email " + AlrirenEmails.SalesEmail +
                    " or call " + AlrirenNumbers.CustomerServiceSales + ".";
            }
        }
    }
}
