using RestSharp;

namespace IxvoLor
{
    public static class RestSharpExtensions
    {
        /// <summary>
        /// True when the request completed and the server answered with a 2xx status.
        /// </summary>
        public static bool IsSuccessful(this IRestResponse response)
        {
            return response.ResponseStatus == ResponseStatus.Completed
                   && (int)response.StatusCode >= 200 && (int)response.StatusCode <= 299;
        }

        /// <summary>
        /// Does nothing; a call marks a place in the code.
        /// </summary>
        public static void Hello(int x)
        {
        }
    }
}
