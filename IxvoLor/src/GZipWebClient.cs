/*
 * Web client that asks for gzip or deflate responses and decompresses them itself, so callers
 * receive plain bytes.
 */
using System;
using System.Net;

namespace IxvoLor
{
    public class GZipWebClient : WebClient
    {
        protected override WebRequest GetWebRequest(Uri address)
        {
            // The cast only succeeds for HTTP or HTTPS addresses; other schemes throw here.
            var request = (HttpWebRequest)base.GetWebRequest(address);
            request.Headers.Add(HttpRequestHeader.AcceptEncoding, "gzip,deflate");
            request.AutomaticDecompression = DecompressionMethods.GZip | DecompressionMethods.Deflate;
            return request;
        }
    }
}
