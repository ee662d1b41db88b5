using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Net;
using System.Threading.Tasks;

namespace IxvoLor
{
    /// <summary>
    /// Network class for post and get requested regarding Port/In products
    /// using internal http client inside the class to remove the http client when destroying the class
    /// </summary>
    public class PortInNetwork
    {
        /// <summary>
        /// Success is never set inside this class.
        /// </summary>
        public bool Success { get; set; }
        /// <summary>
        /// Method to get Port/In for a specific product by productMainCode
        /// </summary>
        /// <param name="productMainCode">The main code for specific product on BS API</param>
        /// <returns>List of carriers compatible with Port/In project specified by parameter</returns>
        public async Task<List<CarrierService>> GetPortInCarriers(string productMainCode)
        {
            // Starts empty so a failed request returns an empty list rather than null.
            List<CarrierService> portInCarriers = new List<CarrierService>();
            if (productMainCode == null)
            {
                // Thrown before any request is made; an empty string is not rejected and is still
                // sent.
                throw new ArgumentNullException();
            }
            using (WebClient client = new WebClient())
            {
                try
                {
                    client.Headers.Add(HttpRequestHeader.ContentType, "application/json");
                    var request = new PortInCarriersRequest
                    {
                        ProductMainCode = productMainCode
                    };
                    string json = JsonConvert.SerializeObject(request);
                    // The list becomes null when the response body is JSON null.
                    portInCarriers = JsonConvert.DeserializeObject<List<CarrierService>>(await client.UploadStringTaskAsync(new Uri("https://bsapi.example/api/activationcenter/GetPortInCarriersByProductMainCode"), "POST", json));
                }
                catch (Exception ex)
                {
                }
                // Every exception is swallowed, so callers cannot tell "no compatible carriers"
                // from a network error.
                return portInCarriers;
            }
        }
    }
}
