using RestSharp;

namespace IxvoLor
{
    /// <summary>
    /// RestSharp clients on the production base addresses of NetworkServices; requests give
    /// paths relative to them (NetworkResources).
    /// </summary>
    public static class MRestClient
    {
        public static RestClient BsApiClient()
        {
            return new RestClient(NetworkServices.BsApiBaseAddress);
        }

        public static RestClient AlrirenApiClient()
        {
            return new RestClient(NetworkServices.AlrirenApiBaseAddress);
        }

        public static RestClient GallafenCorpClient()
        {
            return new RestClient(NetworkServices.GallafenCorpApiBaseAddress);
        }
    }
}
