/*
 * Demo-mode versions of the merchant billing calls. Each waits one second, then deserializes a
 * constant JSON string into the same response type the live service yields. No state is shared, so
 * every call returns a fresh object. Json.NET accepts the single-quoted JSON and by default
 * ignores any name it cannot map to a member.
 */
using System.Threading.Tasks;
using Newtonsoft.Json;

namespace IxvoLor.Demo_Classes
{
    /// <summary>
    /// Demo-mode stand-ins for the merchant billing services: each waits like a network call and
    /// returns fixed sample data in the services' own JSON form.
    /// </summary>
    public static class DemoMerchantBilling
    {
        public static async Task<MerchantBillingInfoResponse> GetMerchantBillingInfo()
        {
            // Waits without blocking the calling thread, so awaiting callers behave as they would
            // on a network round trip.
            await Task.Delay(1000);
            // The sample figures agree: available 689.75 is the credit limit 1000 minus the
            // current balance 310.25.
            const string demoBillingInfo =
                "{'Data': {'todaySalesField': 125.50, 'creditLimitField': 1000, 'dailyLimitField': 500, 'currentBalanceField': 310.25, 'availableField': 689.75, 'billingTypeField': 3, 'paymentTypeField': 0, 'dueDateField': '2017-03-10T00:00:00', 'achMessageField': '', 'statusField': 3, 'errorCodeField': '0', 'errorMessageField': ''}, 'Status': 200, 'ErrorMessage': null, 'UpdateNeeded': null}";
            return JsonConvert.DeserializeObject<MerchantBillingInfoResponse>(demoBillingInfo);
        }

        public static async Task<MerchantInvoicesResponse> GetMerchantInvoices()
        {
            await Task.Delay(1000);
            // Each invoice total is its subtotal minus its discount: 412.80 − 14.60 = 398.20 and
            // 287.00 − 10.05 = 276.95. The second invoice has no paid date, so that member keeps
            // its default.
            const string demoInvoices =
                "{'Data': {'invoicesField': [{'invoiceNumberField': 30211, 'invoiceDateField': '2017-02-27T00:00:00', 'subtotalAmountField': 412.80, 'totalAmountField': 398.20, 'invoiceStatusField': 3, 'paidDateField': '2017-03-01T00:00:00', 'discountAmountField': 14.60}, {'invoiceNumberField': 30377, 'invoiceDateField': '2017-03-06T00:00:00', 'subtotalAmountField': 287.00, 'totalAmountField': 276.95, 'invoiceStatusField': 0, 'discountAmountField': 10.05}], 'errorCodeField': 0, 'errorMessageField': ''}, 'Status': 200, 'ErrorMessage': null, 'UpdateNeeded': null}";
            return JsonConvert.DeserializeObject<MerchantInvoicesResponse>(demoInvoices);
        }

        /// <summary>
        /// Takes no invoice number, so it returns the same invoice whichever one the caller asked
        /// about.
        /// </summary>
        public static async Task<MerchantInvoicesResponse> GetMerchantInvoiceDetails()
        {
            await Task.Delay(1000);
            // Holds the detail lines of one invoice, each totalling its denomination minus its
            // discount: 15 − 0.60 = 14.40 and 5 − 0.25 = 4.75.
            const string demoInvoiceDetails =
                "{'Data': {'invoicesField': [{'invoiceNumberField': 30377, 'invoiceDateField': '2017-03-06T00:00:00', 'subtotalAmountField': 287.00, 'totalAmountField': 276.95, 'invoiceStatusField': 0, 'discountAmountField': 10.05, 'detailsField': [{'detailIdField': 1, 'transactionDateTimeField': '2017-03-03T10:38:37', 'productCodeField': 302246, 'productNameField': 'AT & T GOPHONE INSTANT LOADS', 'denominationField': 15, 'discountField': 0.60, 'totalField': 14.40, 'referenceNumberField': 745598}, {'detailIdField': 2, 'transactionDateTimeField': '2017-03-03T10:37:47', 'productCodeField': 301534, 'productNameField': 'YO LLAMO PINLESS', 'denominationField': 5, 'discountField': 0.25, 'totalField': 4.75, 'referenceNumberField': 745593}]}], 'errorCodeField': 0, 'errorMessageField': ''}, 'Status': 200, 'ErrorMessage': null, 'UpdateNeeded': null}";
            return JsonConvert.DeserializeObject<MerchantInvoicesResponse>(demoInvoiceDetails);
        }
    }
}
