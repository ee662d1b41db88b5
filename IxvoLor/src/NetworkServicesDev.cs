/*
 * Development counterpart of NetworkServices with the same member names. The first two point at
 * dev hosts over http; the last two equal the production values.
 */
namespace IxvoLor
{
    public static class NetworkServicesDev
    {
        public const string PrepaidUpdateBaseAddress = "http://prepaidupdate-dev.vendor-online.example";
        public const string BsApiBaseAddress = "http://api-dev.service-hub.example";
        public const string AlrirenApiBaseAddress = "https://leadapi.service-hub.example";
        public const string GallafenCorpApiBaseAddress = "https://services.vendor-corp.example";
    }
}
