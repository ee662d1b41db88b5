using System.Threading.Tasks;
using Newtonsoft.Json;
using RestSharp;
using Xamarin.Forms;

namespace IxvoLor
{
    /// <summary>
    /// Gets an OAuth2 access token for the registration services (client credentials of this
    /// app and terminal) and gives it as the value of an Authorization header.
    /// </summary>
    public class OAuth2Helper
    {
        /// <summary>
        /// "&lt;token type&gt; &lt;access token&gt;", e.g. "Bearer 2YotnFZFEjr1zCsicMWpAA". Network
        /// exceptions reach the caller.
        /// </summary>
        public async Task<string> GetAuthorizationString()
        {
            var request = new RestRequest("token", Method.POST);
            request.AddParameter("grant_type", "client_credentials");
            request.AddParameter("client_id", DependencyService.Get<IDeviceIdentifier>().GetApplicationIdentifier());
            request.AddParameter("client_secret", App.Initializer.Merchant.SerialNumber);
            var response = await MRestClient.AlrirenApiClient().ExecuteTaskAsync(request);
            var token = JsonConvert.DeserializeObject<OAuth2Token>(response.Content);
            return token.TokenType + " " + token.AccessToken;
        }

        private class OAuth2Token
        {
            [JsonProperty("access_token")]
            public string AccessToken { get; set; }
            [JsonProperty("token_type")]
            public string TokenType { get; set; }
        }
    }
}
