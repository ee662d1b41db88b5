/*
 * Simulates a password check: it shows a loading dialog for one second, then accepts only a
 * non-blank password equal to one fixed literal.
 */
using System.Threading.Tasks;
using Acr.UserDialogs;

namespace IxvoLor.Demo_Classes
{
    public static class DemoAuthorizationPage
    {
        public static async Task<bool> ValidatePasword(string password)
        {
            using (UserDialogs.Instance.Loading("Validating password..."))
            {
                await Task.Delay(1000);
                return !string.IsNullOrWhiteSpace(password) && password == "M5494";
            }
        }
    }
}
