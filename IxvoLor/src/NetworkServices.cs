/*
 * Production base addresses, all https with no trailing slash. NetworkServicesDev uses the same
 * member names, so either class can be swapped in.
 */
namespace IxvoLor
{
    public static class NetworkServices
    {
        public const string PrepaidUpdateBaseAddress = "https://prepaidupdate.vendor-online.example";
        public const string BsApiBaseAddress = "https://api.service-hub.example";
        public const string AlrirenApiBaseAddress = "https://leadapi.service-hub.example";
        public const string GallafenCorpApiBaseAddress = "https://services.vendor-corp.example";
    }
}
