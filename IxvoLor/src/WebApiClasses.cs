/*
 * Sends requests to the back-office web API and turns the JSON replies into response classes, with
 * a demo-mode branch that returns the demo classes' responses instead. Each method first checks
 * the DemoMode preference; otherwise it serializes a body with Json.NET, POSTs it with a WebClient
 * that the using block disposes after the call, and deserializes the reply.
 * GetPlansProductsRequest stores its result in a property and reports failures as a response with
 * Status -1. The MerchantBilling methods return their result, and on any exception they show an
 * alert and return null.
 */
using System;
using System.Net;
using System.Threading.Tasks;
using IxvoLor.Demo_Classes;
using Newtonsoft.Json;
using Xamarin.Forms;
using Color = Xamarin.Forms.Color;

namespace IxvoLor
{
    #region GetPlansProducts

    /// <summary>
    /// Callers await GetPlansProducts and then read PlansProductsResponse, which holds the result
    /// of the most recent call.
    /// </summary>
    public class GetPlansProductsRequest
    {
        public ComcastPlansProductsResponse PlansProductsResponse { get; set; }

        public async Task GetPlansProducts(ComcastPlansProductsRequest request)
        {
            // In demo mode no request is sent.
            if (App.Initializer.Preferences.Get<bool>(Preference.DemoMode))
            {
                PlansProductsResponse = await DemoPlansActivation.DemoComcastPlansProductsResponse();
                return;
            }
            // Serialization, network and deserialization errors all land in the same catch.
            try
            {
                using (var client = new WebClient())
                {
                    client.Headers.Add(HttpRequestHeader.ContentType, "text/json");
                    // On an error, or a body that is not a response, the property is left
                    // unchanged and the catch sets it.
                    string responseJson = await client.UploadStringTaskAsync(new Uri("https://bsapi.backoffice.example/api/comcast/GetPlansAvailable"), "POST",
                        JsonConvert.SerializeObject(request));
                    PlansProductsResponse = JsonConvert.DeserializeObject<ComcastPlansProductsResponse>(responseJson);
                }
            }
            catch (Exception ex)
            {
                // Status -1 and the exception message take the place of the server's reply, so
                // callers can check Status instead of catching exceptions.
                PlansProductsResponse = new ComcastPlansProductsResponse { Status = -1, ErrorMessage = ex.Message };
            }
        }
    }

    #endregion

    #region MerchantBilling

    public class MerchantBilling
    {
        /// <summary>
        /// Returns null after a caught error, so callers must check for null.
        /// </summary>
        public async Task<MerchantBillingInfoResponse> GetMerchantBillingInfo()
        {
            if (App.Initializer.Preferences.Get(Preference.DemoMode, false))
            {
                return await DemoMerchantBilling.GetMerchantBillingInfo();
            }
            // Stays null if anything in the try throws.
            MerchantBillingInfoResponse merchantBillingInfo = null;
            try
            {
                using (var client = new WebClient())
                {
                    client.Headers.Add(HttpRequestHeader.ContentType, "application/json");
                    // The body is an anonymous object, so the JSON keys are exactly SerialNumber,
                    // MerchantId and TerminalId, with values read from the current merchant at
                    // call time.
                    string responseJson = await client.UploadStringTaskAsync(new Uri("https://bsapi.backoffice.example/api/merchant/GetMerchantFinancialInfo"), "POST",
                        JsonConvert.SerializeObject(new
                        {
                            SerialNumber = App.Initializer.Merchant.SerialNumber,
                            MerchantId = App.Initializer.Merchant.MerchantId,
                            TerminalId = App.Initializer.Merchant.TerminalId
                        }));
                    merchantBillingInfo = JsonConvert.DeserializeObject<MerchantBillingInfoResponse>(responseJson);
                }
            }
            catch (Exception ex)
            {
                // The await resumes only after the user dismisses the alert, so the null result
                // reaches the caller after that.
                await Xamarin.Forms.Application.Current.MainPage.DisplayAlert("Network Error", "ERROR: " + ex.Message, "Accept");
            }
            return merchantBillingInfo;
        }

        /// <summary>
        /// Follows the same flow as GetMerchantBillingInfo but adds the date range to the body;
        /// Json.NET writes the dates in ISO 8601 form by default.
        /// </summary>
        public async Task<MerchantInvoicesResponse> GetMerchantInvoices(DateTime startDate, DateTime endDate)
        {
            if (App.Initializer.Preferences.Get(Preference.DemoMode, false))
            {
                // The demo branch ignores startDate and endDate.
                return await DemoMerchantBilling.GetMerchantInvoices();
            }
            MerchantInvoicesResponse merchantInvoices = null;
            try
            {
                using (var client = new WebClient())
                {
                    client.Headers.Add(HttpRequestHeader.ContentType, "application/json");
                    string responseJson = await client.UploadStringTaskAsync(new Uri("https://bsapi.backoffice.example/api/merchant/GetMerchantInvoices"), "POST",
                        JsonConvert.SerializeObject(new
                        {
                            SerialNumber = App.Initializer.Merchant.SerialNumber,
                            MerchantId = App.Initializer.Merchant.MerchantId,
                            TerminalId = App.Initializer.Merchant.TerminalId,
                            StartDate = startDate,
                            EndDate = endDate
                        }));
                    merchantInvoices = JsonConvert.DeserializeObject<MerchantInvoicesResponse>(responseJson);
                }
            }
            catch (Exception ex)
            {
                await Xamarin.Forms.Application.Current.MainPage.DisplayAlert("Network Error", "ERROR: " + ex.Message, "Accept");
            }
            return merchantInvoices;
        }

        /// <summary>
        /// Sends the invoice number along with the same date range, and returns the same response
        /// type as GetMerchantInvoices.
        /// </summary>
        public async Task<MerchantInvoicesResponse> GetMerchantInvoiceDetails(int invoiceNumber, DateTime startDate, DateTime endDate)
        {
            if (App.Initializer.Preferences.Get(Preference.DemoMode, false))
            {
                // The demo branch ignores all three arguments.
                return await DemoMerchantBilling.GetMerchantInvoiceDetails();
            }
            MerchantInvoicesResponse merchantInvoices = null;
            try
            {
                using (var client = new WebClient())
                {
                    client.Headers.Add(HttpRequestHeader.ContentType, "application/json");
                    string responseJson = await client.UploadStringTaskAsync(new Uri("https://bsapi.backoffice.example/api/merchant/GetMerchantInvoiceDetails"), "POST",
                        JsonConvert.SerializeObject(new
                        {
                            SerialNumber = App.Initializer.Merchant.SerialNumber,
                            MerchantId = App.Initializer.Merchant.MerchantId,
                            TerminalId = App.Initializer.Merchant.TerminalId,
                            StartDate = startDate,
                            EndDate = endDate,
                            InvoiceNumber = invoiceNumber
                        }));
                    merchantInvoices = JsonConvert.DeserializeObject<MerchantInvoicesResponse>(responseJson);
                }
            }
            catch (Exception ex)
            {
                await Xamarin.Forms.Application.Current.MainPage.DisplayAlert("Network Error", "ERROR: " + ex.Message, "Accept");
            }
            return merchantInvoices;
        }
    }

    #endregion
}
