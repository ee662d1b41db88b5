/*
 * Calls the orders API to fetch the terminal's pending orders or remove one, returning the
 * deserialized response or null. After a successful reply, each method copies UpdateNeeded into
 * App.Initializer.UpdateDateTime when it is non-null. Any exception is caught, reported in an
 * alert on the current main page, and followed by a null return. The first two methods carry
 * Obsolete with error set, so any call to them fails to compile. Callers use the V2 methods, which
 * share the client from MRestClient.BsApiClient.
 */
using Acr.UserDialogs;
using IxvoLor.Demo_Classes;
using Newtonsoft.Json;
using RestSharp;
using System;
using System.Net;
using System.Threading.Tasks;
using Xamarin.Forms;

namespace IxvoLor
{
    /// <summary>
    /// Generic orders network class for post and get requested regarding the production network
    /// using internal http client inside the class to remove the http client when destroying the class
    /// </summary>
    public class OrdersNetwork
    {
        /// <summary>
        /// Method to get pending orders for the terminal
        /// </summary>
        /// <returns>PendingOrdersResponse json object indicating the result of the GetPendingOrders method</returns>
        [Obsolete("GetPendingOrders is deprecated, please use GetPendingOrdersV2 instead.", true)]
        public async Task<PendingOrdersResponse> GetPendingOrders()
        {
            if (App.Initializer.Preferences.Get<bool>(Preference.DemoMode, false))
            {
                return await DemoOrdersNetwork.GetPendingOrders();
            }
            PendingOrdersResponse result = null;
            try
            {
                using (WebClient client = new WebClient())
                {
                    client.Headers.Add(HttpRequestHeader.ContentType, "application/json");
                    // result is set only inside this completion handler, never from the value
                    // UploadStringTaskAsync returns. If the handler has not assigned it, null is
                    // returned.
                    client.UploadStringCompleted += (sender, e) =>
                    {
                        if (e.Error == null) //All fine
                        {
                            result = JsonConvert.DeserializeObject<PendingOrdersResponse>(e.Result);
                            App.Initializer.UpdateDateTime = result.UpdateNeeded ?? App.Initializer.UpdateDateTime;
                        }
                    };
                    var request = new
                    {
                        SerialNumber = App.Initializer.Merchant.SerialNumber,
                        MerchantId = App.Initializer.Merchant.MerchantId,
                        TerminalId = App.Initializer.Merchant.TerminalId,
                        SystemType = ESystemType.CloverFree
                    };
                    string json = JsonConvert.SerializeObject(request);
                    await client.UploadStringTaskAsync(new Uri("https://bsapi.example/api/orders/GetOrders"), "POST", json);
                }
            }
            catch (Exception ex)
            {
                await App.Current.MainPage.DisplayAlert("Network Error", "Cannot get pending orders due to connectivity.", "Accept");
            }
            return result;
        }



        /// <summary>
        /// Method to get pending orders for the terminal
        /// </summary>
        /// <returns>PendingOrdersResponse json object indicating the result of the GetPendingOrdersV2 method</returns>
        public async Task<PendingOrdersResponse> GetPendingOrdersV2()
        {
            // Demo mode is read from preferences, defaulting to false when unset, and returns demo
            // data without sending any request.
            if (App.Initializer.Preferences.Get<bool>(Preference.DemoMode, false))
                return await DemoOrdersNetwork.GetPendingOrders();
            PendingOrdersResponse result = null;
            try
            {
                var client = MRestClient.BsApiClient();
                var request = new RestRequest("api/orders/GetOrders", Method.POST);
                request.AddHeader("Content-Type", "application/json");
                // The body is a fresh BaseRequest; no merchant or terminal fields are set here,
                // unlike the anonymous object in the obsolete method.
                request.AddJsonBody(new BaseRequest());
                var response = await client.ExecuteTaskAsync(request);
                // A non-successful reply leaves result null and shows no alert; only exceptions
                // reach the catch. Callers get null in both cases and cannot tell them apart.
                if (response.IsSuccessful())
                {
                    result = JsonConvert.DeserializeObject<PendingOrdersResponse>(response.Content);
                    // The null-coalescing keeps the previous UpdateDateTime when the reply carries
                    // no UpdateNeeded value.
                    App.Initializer.UpdateDateTime = result.UpdateNeeded ?? App.Initializer.UpdateDateTime;
                }
            }
            catch (Exception ex)
            {
                // The alert is awaited, so null is returned only after the user dismisses it.
                await App.Current.MainPage.DisplayAlert("Network Error", "Cannot get pending orders due to connectivity.", "Accept");
            }
            return result;
        }



        /// <summary>
        /// Method to remove a pending order by Id
        /// </summary>
        /// <param name="orderId">The order Id</param>
        /// <returns>BSApiBaseResponse json object indicating the result of the RemovePendingOrder method</returns>
        [Obsolete("RemovePendingOrder is deprecated, please use RemovePendingOrderV2 instead.", true)]
        public async Task<BSApiBaseResponse> RemovePendingOrder(int orderId)
        {
            BSApiBaseResponse result = null;
            try
            {
                using (WebClient client = new WebClient())
                {
                    client.Headers.Add(HttpRequestHeader.ContentType, "application/json");
                    client.UploadStringCompleted += (sender, e) =>
                    {
                        if (e.Error == null) //All fine
                        {
                            result = JsonConvert.DeserializeObject<BSApiBaseResponse>(e.Result);
                            App.Initializer.UpdateDateTime = result.UpdateNeeded ?? App.Initializer.UpdateDateTime;
                        }
                    };
                    var request = new
                    {
                        SerialNumber = App.Initializer.Merchant.SerialNumber,
                        MerchantId = App.Initializer.Merchant.MerchantId,
                        TerminalId = App.Initializer.Merchant.TerminalId,
                        VersionNumber = App.Initializer.VersionNumber,
                        OrderId = orderId
                    };
                    string json = JsonConvert.SerializeObject(request);
                    await client.UploadStringTaskAsync(new Uri("https://bsapi.example/api/orders/RemovePendingOrder"), "POST", json);
                }
            }
            catch (Exception ex)
            {
                await App.Current.MainPage.DisplayAlert("Network Error", "Cannot remove pending order due to connectivity.", "Accept");
            }
            return result;
        }

        /// <summary>
        /// Method to remove a pending order by Id
        /// </summary>
        /// <param name="orderId">The order Id</param>
        /// <returns>BSApiBaseResponse json object indicating the result of the RemovePendingOrder method</returns>
        public async Task<BSApiBaseResponse> RemovePendingOrderV2(int orderId)
        {
            // Unlike GetPendingOrdersV2, this method has no demo-mode branch, so the request is
            // sent in demo mode too.
            BSApiBaseResponse result = null;
            try
            {
                var client = MRestClient.BsApiClient();
                var request = new RestRequest("api/orders/RemovePendingOrder", Method.POST);
                request.AddHeader("Content-Type", "application/json");
                request.AddJsonBody(new RemovePendingOrderRequest
                {
                    OrderNumber = orderId
                });
                var response = await client.ExecuteTaskAsync(request);
                if (response.IsSuccessful())
                {
                    result = JsonConvert.DeserializeObject<BSApiBaseResponse>(response.Content);
                    App.Initializer.UpdateDateTime = result.UpdateNeeded ?? App.Initializer.UpdateDateTime;
                }
            }
            catch (Exception ex)
            {
                await App.Current.MainPage.DisplayAlert("Network Error", "Cannot remove pending order due to connectivity.", "Accept");
            }
            return result;
        }
    }
}
