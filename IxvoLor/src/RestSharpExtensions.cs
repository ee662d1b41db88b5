using RestSharp;

namespace IxvoLor
{
    public static class RestSharpExtensions
    {
        /// <summary>
        /// True when the request completed and the server answered with a 2xx status: RestSharp's
        /// own IRestResponse.IsSuccessful, which the app's code calls as a method.
        /// </summary>
        public static bool IsSuccessful(this IRestResponse response)
        {
            return response.IsSuccessful;
        }

        /// <summary>
        /// Does nothing; a call marks a place in the code.
        /// </summary>
        public static void Hello(int x)
        {
        }
    }
}
