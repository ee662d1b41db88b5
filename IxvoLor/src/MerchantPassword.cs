/*
 * Checks a merchant password and records the answer in IsPasswordValid, which callers read after
 * awaiting. When the demo-mode preference is set, a local demo validator decides and no request is
 * sent. Otherwise a PasswordRequest carrying the merchant serial number is posted as JSON. The
 * reply is parsed as a PasswordResponse, and only a Status of 200 counts as valid.
 */
using System;
using System.Net;
using System.Threading.Tasks;
using Newtonsoft.Json;
using RestSharp;

namespace IxvoLor
{
    public class MerchantPassword
    {
        public bool IsPasswordValid { get; set; }

        /// <summary>
        /// The Obsolete attribute's error flag makes any call to this method fail to compile;
        /// VerifyPasswordV2 does the same check through the shared REST client.
        /// </summary>
        [Obsolete("VerifyPassword is deprecated, please use VerifyPasswordV2 instead.", true)]
        public async Task VerifyPassword(string merchantPassword)
        {
            if (App.Initializer.Preferences.Get<bool>(Preference.DemoMode, false))
            {
                IsPasswordValid = await Demo_Classes.DemoAuthorizationPage.ValidatePasword(merchantPassword);
            }
            else
            {
                using (var client = new WebClient())
                {
                    try
                    {
                        client.Headers.Add(HttpRequestHeader.ContentType, "application/json");
                        // The result is set in the completion handler; on an upload error the
                        // handler skips the update and the awaited call's exception lands in the
                        // catch below.
                        client.UploadStringCompleted += delegate (object sender, UploadStringCompletedEventArgs e)
                        {
                            if (e.Error == null)
                            {
                                var response = JsonConvert.DeserializeObject<PasswordResponse>(e.Result);
                                IsPasswordValid = response.Status == 200;
                            }
                        };

                        await client.UploadStringTaskAsync(new Uri("https://api.prepaid-backend.example/api/Merchant/ValidateBySerial"), "POST",
                            JsonConvert.SerializeObject(new PasswordRequest
                            {
                                MerchantPassword = merchantPassword,
                                SerialNumber = App.Initializer.Merchant.SerialNumber
                            }));
                    }
                    catch (Exception)
                    {
                        IsPasswordValid = false;
                    }
                }
            }
        }

        public async Task VerifyPasswordV2(string merchantPassword)
        {
            // A missing demo-mode preference counts as false, so the backend check is the default.
            if (App.Initializer.Preferences.Get<bool>(Preference.DemoMode, false))
            {
                IsPasswordValid = await Demo_Classes.DemoAuthorizationPage.ValidatePasword(merchantPassword);
            }
            else
            {
                try
                {
                    RestRequest request = new RestRequest("api/Merchant/ValidateBySerial", Method.POST);
                    request.AddHeader("Content-Type", "application/json");
                    request.AddJsonBody(new PasswordRequest
                    {
                        MerchantPassword = merchantPassword,
                        SerialNumber = App.Initializer.Merchant.SerialNumber
                    });
                    // The request path is relative, so the host comes from the client that
                    // MRestClient.BsApiClient returns.
                    IRestResponse response = await MRestClient.BsApiClient().ExecuteTaskAsync(request);
                    // A non-successful HTTP reply counts as invalid without reading its body.
                    if (response.IsSuccessful())
                    {
                        var password = JsonConvert.DeserializeObject<PasswordResponse>(response.Content);
                        // The body's own Status must be 200; a body that parses to null throws
                        // here and ends in the catch as invalid.
                        IsPasswordValid = password.Status == 200;
                    }
                    else
                    {
                        IsPasswordValid = false;
                    }
                }
                catch (Exception)
                {
                    // Any exception, from the network or from parsing, reports the password as
                    // invalid rather than propagating.
                    IsPasswordValid = false;
                }
            }
        }
    }
}
