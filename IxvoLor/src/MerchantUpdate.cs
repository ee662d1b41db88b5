using System.Threading.Tasks;
using Newtonsoft.Json;
using RestSharp;

namespace IxvoLor
{
    /// <summary>
    /// Changes to the merchant's terminal on the server, held in App.Initializer.MerchantUpdates.
    /// </summary>
    public class MerchantUpdate
    {
        /// <summary>
        /// Asks the server to turn this terminal's demo mode on or off; true when the server
        /// confirms the change. Network exceptions reach the caller.
        /// </summary>
        public async Task<bool> ToggleMerchantDemoModeV2(EToggleDemoMode status)
        {
            var request = new RestRequest(NetworkResources.ToggleMerchantDemoMode, Method.POST);
            request.AddHeader("Content-Type", "application/json");
            request.AddJsonBody(new ToggleDemoModeRequest { DemoModeValue = status });
            var response = await MRestClient.BsApiClient().ExecuteTaskAsync(request);
            if (!response.IsSuccessful())
            {
                return false;
            }
            return JsonConvert.DeserializeObject<ToggleDemoModeResponse>(response.Content).Result;
        }
    }
}
