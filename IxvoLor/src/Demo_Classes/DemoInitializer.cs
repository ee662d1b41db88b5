/*
 * Simulates a terminal update by stepping one loading dialog through seven titled stages of two
 * seconds each, then opens the home page unless an intent action is pending.
 */
using System.Threading.Tasks;
using Acr.UserDialogs;
using Xamarin.Forms;

namespace IxvoLor.Demo_Classes
{
    public class DemoInitializer
    {
        public static async Task RunUpdaters(bool forceUpdate = false)
        {
            // Seven delays of 2000 ms make the whole run last about fourteen seconds.
            const int timeByUpdateStep = 2000;
            using (var loading = UserDialogs.Instance.Loading("Updating terminal..."))
            {
                await Task.Delay(timeByUpdateStep);
                loading.Title = "Updating Merchant...";
                await Task.Delay(timeByUpdateStep);
                loading.Title = "Updating Billers...";
                await Task.Delay(timeByUpdateStep);
                loading.Title = "Updating Products...";
                await Task.Delay(timeByUpdateStep);
                loading.Title = "Downloading Images...";
                await Task.Delay(timeByUpdateStep);
                loading.Title = "Updating Terminal...";
                await Task.Delay(timeByUpdateStep);
                loading.Title = "Saving Details...";
                await Task.Delay(timeByUpdateStep);

                // The page swap happens inside the using block, before the dialog is disposed;
                // when App.IntentAction is set, the current page stays.
                if (App.IntentAction == null)
                    Application.Current.MainPage = new HomePage();
            }
        }
    }
}
