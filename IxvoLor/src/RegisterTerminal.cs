/*
 * Sends terminal registration data to merchant and billing web services and turns each reply into
 * a bool or an integer id. Every public method first reads the DemoMode preference and, when it is
 * on, returns the matching Demo_Classes.DemoRegisterPage result without any network call. Live
 * calls use one of two transports: WebClient posting JSON to absolute URLs, or RestSharp requests
 * with relative paths sent through MRestClient.AlrirenApiClient. The lead, merchant and
 * bank-validation calls fetch an authorization string from a new OAuth2Helper before sending.
 * RegisterAccountBillingInfo is the one method that writes shared state: it stores the ACH
 * validation id on the registration controller and saves it.
 */
using System.Net;
using System.Threading.Tasks;
using Newtonsoft.Json;

namespace IxvoLor
{
    /// <summary>
    /// Server calls for terminal registration; in demo mode each one returns the demo class result
    /// and sends no request.
    /// </summary>
    public class RegisterTerminal
    {
        public bool Success { get; set; }

        /// <summary>
        /// Marked obsolete with error set to true, so any call site fails to compile.
        /// </summary>
        [System.Obsolete("RegisterLeadInfo is deprecated, please use RegisterLeadInfoV2 instead.", true)]
        public async Task<bool> RegisterLeadInfo(AccountInformation accountInformation)
        {
            // The preference read defaults to false, so a device where DemoMode was never set
            // takes the live path.
            if (App.Initializer.Preferences.Get(Preference.DemoMode, false))
            {
                return await Demo_Classes.DemoRegisterPage.RegisterLeadInfo();
            }
            using (WebClient client = new WebClient())
            {
                bool result = false;
                try
                {
                    // The authorization string is awaited before any header is added, so the
                    // request is built only once the token value is in hand.
                    string info = await new OAuth2Helper().GetAuthorizationString();
                    client.Headers.Add(HttpRequestHeader.Authorization, info);
                    client.Headers.Add(HttpRequestHeader.ContentType, "application/json");
                    // The handler is added before the upload starts, so the result is set before
                    // the awaited task returns.
                    client.UploadStringCompleted += (sender, e) =>
                    {
                        // Any transport or HTTP failure leaves Error set, so result stays false;
                        // the response body itself is never read.
                        result = e.Error == null;
                    };
                    // The lead is serialized exactly as passed in; the empty-string fill from
                    // FixAccountInfoData is not applied on this path.
                    var accountInfo = JsonConvert.SerializeObject(accountInformation);
                    await client.UploadStringTaskAsync(new System.Uri("https://merchant-api.example/api/lead/AddMerchantLeadInfomation"), "POST", accountInfo);
                    return result;
                }
                catch (System.Exception ex)
                {
                    // "throw ex" resets the stack trace to this line.
                    throw ex;
                }
            }
        }

        /// <summary>
        /// Returns true only for a successful response; network and auth exceptions are rethrown to
        /// the caller.
        /// </summary>
        public async Task<bool> RegisterLeadInfoV2(AccountInformation accountInformation)
        {
            if (App.Initializer.Preferences.Get(Preference.DemoMode, false))
            {
                return await Demo_Classes.DemoRegisterPage.RegisterLeadInfo();
            }
            try
            {
                // The relative path resolves against the base URL of the client from MRestClient.
                var request = new RestSharp.RestRequest($"api/lead/AddMerchantLeadInfomation", RestSharp.Method.POST);
                request.AddHeader("Authorization", await new OAuth2Helper().GetAuthorizationString());
                request.AddHeader("Content-Type", "application/json");
                // AddJsonBody serializes the lead with RestSharp rather than JsonConvert, and
                // FixAccountInfoData is not called, so null fields are sent unchanged.
                request.AddJsonBody(accountInformation);
                var response = await MRestClient.AlrirenApiClient().ExecuteTaskAsync(request);
                RestSharpExtensions.Hello(1);
                // Only the IsSuccessful() check on the response decides the returned bool; the
                // body is not read.
                return response.IsSuccessful();
            }
            catch (System.Exception exception)
            {
                throw exception;
            }
        }

        /// <summary>
        /// Builds a CreateMerchantRequest that pairs the lead with an ACH account authorization
        /// carrying the lead's SerialNumber, and returns the integer the server sends back.
        /// </summary>
        [System.Obsolete("CreateMerchantACH is deprecated, please use CreateMerchantACHV2 instead.", true)]
        public async Task<int> CreateMerchantACH(AccountInformation accountInformation, AccountBillingInformation billingInformation)
        {
            if (App.Initializer.Preferences.Get(Preference.DemoMode, false))
            {
                return await Demo_Classes.DemoRegisterPage.CreateMerchant();
            }

            using (WebClient client = new WebClient())
            {
                try
                {
                    // Stays 0 unless the completed handler below parses an integer body, so an
                    // error reply and a non-numeric body both return 0.
                    var merchantId = 0;

                    string info = await new OAuth2Helper().GetAuthorizationString();
                    client.Headers.Add(HttpRequestHeader.Authorization, info);
                    client.Headers.Add(HttpRequestHeader.ContentType, "application/json");

                    client.UploadStringCompleted += (sender, e) =>
                    {
                        if (e.Error == null)
                        {
                            int.TryParse(e.Result, out merchantId);
                        }
                    };

                    // Changes the caller's AccountInformation in place, so the emptied fields
                    // remain on that object after this method returns.
                    FixAccountInfoData(accountInformation);

                    var merchantInfo = JsonConvert.SerializeObject(new CreateMerchantRequest
                    {
                        Lead = accountInformation,
                        Account = new AuthorizeACHRequest
                        {
                            Account = new BankAccount
                            {
                                AccountNumber = billingInformation.AccountNumber,
                                RoutingNumber = billingInformation.RoutingNumber,
                                AccountType = EAccountType.Checking.ToString()
                            },
                            SerialNumber = accountInformation.SerialNumber
                        },
                    });
                    await client.UploadStringTaskAsync(new System.Uri("https://merchant-api.example/api/merchant/CreateMerchant"), "POST", merchantInfo);
                    return merchantId;
                }
                catch (System.Exception ex)
                {
                    throw ex;
                }
            }
        }

        /// <summary>
        /// Returns the merchant id parsed from the response body, or 0 when the body is not an
        /// integer, including error bodies.
        /// </summary>
        public async Task<int> CreateMerchantACHV2(AccountInformation accountInformation, AccountBillingInformation billingInformation)
        {
            if (App.Initializer.Preferences.Get(Preference.DemoMode, false))
            {
                return await Demo_Classes.DemoRegisterPage.CreateMerchant();
            }

            try
            {
                // No FixAccountInfoData call here, unlike CreateMerchantACH, so the lead goes out
                // with its fields as the caller left them.
                var request = new RestSharp.RestRequest($"api/merchant/CreateMerchant", RestSharp.Method.POST);
                request.AddHeader("Authorization", await new OAuth2Helper().GetAuthorizationString());
                request.AddHeader("Content-Type", "application/json");
                // The bank account type is always sent as Checking.
                request.AddJsonBody(new CreateMerchantRequest
                {
                    Lead = accountInformation,
                    Account = new AuthorizeACHRequest
                    {
                        Account = new BankAccount
                        {
                            AccountNumber = billingInformation.AccountNumber,
                            RoutingNumber = billingInformation.RoutingNumber,
                            AccountType = EAccountType.Checking.ToString()
                        },
                        SerialNumber = accountInformation.SerialNumber
                    },
                });

                // The response status is not inspected; only the Content string decides what is
                // returned.
                var response = await MRestClient.AlrirenApiClient().ExecuteTaskAsync(request);
                var merchantId = 0;
                // TryParse leaves merchantId 0 on failure, so callers must treat 0 as no merchant
                // created.
                int.TryParse(response.Content, out merchantId);
                // For example, a body of 1042 returns 1042, while a body holding an error message
                // returns 0.
                return merchantId;
            }
            catch (System.Exception exception)
            {
                throw exception;
            }
        }

        /// <summary>
        /// Sets null address fields and resale certificate to empty strings so they serialize as ""
        /// instead of null.
        /// </summary>
        private void FixAccountInfoData(AccountInformation accountInformation)
        {
            // Each field is checked on its own, so fields that already hold text, or are already
            // empty, are left as they are.
            if (accountInformation.Address == null)
            {
                accountInformation.Address = "";
            }
            if (accountInformation.Zip == null)
            {
                accountInformation.Zip = "";
            }
            if (accountInformation.City == null)
            {
                accountInformation.City = "";
            }
            if (accountInformation.State == null)
            {
                accountInformation.State = "";
            }
            if (accountInformation.Country == null)
            {
                accountInformation.Country = "";
            }
            if (accountInformation.ResaleCertificate == null)
            {
                accountInformation.ResaleCertificate = "";
            }
        }

        /// <summary>
        /// Reads the Data flag from a BaseResponse wrapper; false when the request fails.
        /// </summary>
        public async Task<bool> BankAccountValidation(AccountBillingInformation billingInformation)
        {
            if (App.Initializer.Preferences.Get(Preference.DemoMode, false))
            {
                return await Demo_Classes.DemoRegisterPage.BankAccountValidation();
            }
            using (WebClient client = new WebClient())
            {
                try
                {
                    var validationResult = false;

                    // The same OAuth2Helper authorization pattern as the lead and merchant calls;
                    // the two billing methods below skip it.
                    string info = await new OAuth2Helper().GetAuthorizationString();
                    client.Headers.Add(HttpRequestHeader.Authorization, info);
                    client.Headers.Add(HttpRequestHeader.ContentType, "application/json");

                    // A body that does not fit BaseResponse throws and reaches the catch.
                    var merchantInfo = JsonConvert.SerializeObject(new AuthorizeACHRequest
                    {
                        Account = new BankAccount
                        {
                            AccountNumber = billingInformation.AccountNumber,
                            RoutingNumber = billingInformation.RoutingNumber,
                            AccountType = EAccountType.Checking.ToString()
                        },
                        SerialNumber = App.Initializer.Merchant.SerialNumber
                    });
                    // UploadStringTaskAsync returns the body directly, so no completed handler is
                    // needed; an HTTP error status surfaces from WebClient as a WebException that
                    // reaches the catch below.
                    string responseJson = await client.UploadStringTaskAsync(new System.Uri("https://merchant-api.example/api/Check/ValidateAccount"), "POST", merchantInfo);
                    // The account and routing numbers come from billingInformation, but the serial
                    // number is read from App.Initializer.Merchant, which therefore has to be set
                    // before this runs.
                    validationResult = JsonConvert.DeserializeObject<BaseResponse<bool>>(responseJson).Data;
                    return validationResult;
                }
                catch (System.Exception ex)
                {
                    throw ex;
                }
            }
        }

        /// <summary>
        /// Posts with no Authorization header, unlike the calls above.
        /// </summary>
        public async Task<bool> RegisterAccountBillingInfo(AccountInformation accountInformation, AccountBillingInformation billingInformation)
        {
            if (App.Initializer.Preferences.Get(Preference.DemoMode, false))
            {
                return await Demo_Classes.DemoRegisterPage.RegisterBillingInfo();
            }

            using (WebClient client = new WebClient())
            {
                try
                {
                    // Stays 0 unless the completed handler parses the body, and the branch below
                    // maps 0 to false.
                    var achValidationId = 0;

                    client.Headers.Add(HttpRequestHeader.ContentType, "application/json");

                    client.UploadStringCompleted += (sender, e) =>
                    {
                        if (e.Error == null)
                        {
                            // int.Parse throws on a body that is not an integer.
                            achValidationId = int.Parse(e.Result);
                        }
                    };

                    // Posts to the same ValidateAccount endpoint as BankAccountValidation, but
                    // takes the serial number from accountInformation and expects a bare integer
                    // back rather than a BaseResponse.
                    var collectionInfo = JsonConvert.SerializeObject(new AuthorizeACHRequest
                    {
                        Account = new BankAccount
                        {
                            AccountNumber = billingInformation.AccountNumber,
                            RoutingNumber = billingInformation.RoutingNumber,
                            AccountType = EAccountType.Checking.ToString()
                        },
                        SerialNumber = accountInformation.SerialNumber
                    });
                    // The awaited body is discarded here; achValidationId changes only through the
                    // completed handler above.
                    await client.UploadStringTaskAsync(new System.Uri("https://merchant-api.example/api/Check/ValidateAccount"), "POST", collectionInfo);

                    // A nonzero validation id is stored and the registration state saved; 0 means
                    // the bank account was not accepted.
                    if (achValidationId != 0)
                    {
                        // The id is set before SaveRegistrationState runs, so the saved
                        // registration state includes it.
                        App.Initializer.GetRegistrationController.AchValidationId = achValidationId;
                        App.Initializer.GetRegistrationController.SaveRegistrationState();
                        return true;
                    }
                    else
                    {
                        // For example, an error reply or a body of 0 both end here, returning
                        // false without saving any state.
                        return false;
                    }
                }
                catch (System.Exception ex)
                {
                    throw ex;
                }
            }
        }

        /// <summary>
        /// Sends the transaction id and the debited amount; true only when the body parses as a
        /// bool that is true.
        /// </summary>
        public async Task<bool> ValidateAccountBillingInfo(int transactionId, decimal debitedAmount)
        {
            if (App.Initializer.Preferences.Get(Preference.DemoMode, false))
            {
                return await Demo_Classes.DemoRegisterPage.ValidateAccountBilling(transactionId, debitedAmount);
            }

            using (WebClient client = new WebClient())
            {
                try
                {
                    bool result = false;

                    client.Headers.Add(HttpRequestHeader.ContentType, "application/json");

                    // An anonymous object serializes with its property names as JSON keys;
                    // transaction 77 with 0.12M gives {"TransactionId":77,"DebitedAmount":0.12}.
                    var accountInfo = JsonConvert.SerializeObject(new
                    {
                        TransactionId = transactionId,
                        DebitedAmount = debitedAmount
                    });
                    // The raw body goes straight to bool.Parse: a plain true passes, while a JSON
                    // string body with quotes such as "true" throws a FormatException that reaches
                    // the catch.
                    string responseJson = await client.UploadStringTaskAsync(new System.Uri("https://billing-api.example/api/Check/CheckBilling"), "POST", accountInfo);
                    // bool.Parse accepts only "true" or "false", ignoring case and
                    // whitespace.
                    result = bool.Parse(responseJson);
                    return result;
                }
                catch (System.Exception ex)
                {
                    throw ex;
                }
            }
        }
    }
}
