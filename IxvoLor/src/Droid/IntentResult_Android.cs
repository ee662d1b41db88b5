/*
 * Bridges shared code to Android intents and to the Clovery helper. Results go back to the calling
 * activity by setting an OK result and finishing it, and external screens are opened by intent
 * only after a handler is found. Clovery calls run on Task.Run background threads. Activity-only
 * calls go through Forms.Context cast to Activity, while package lookups use the application
 * context. An order placed through Clovery is tagged with the "#PPMini#" prefix, which
 * GetPrepaidLineItems later uses to find the same items.
 */
using System;
using System.Collections.Generic;
using Android.OS;
using Android.Content;

using Android.Widget;
using System.Threading.Tasks;
using Xamarin.Forms;
using Android.App;

[assembly: Xamarin.Forms.Dependency(typeof(IxvoLor.Droid.IntentResult_Android))]
namespace IxvoLor.Droid
{
    public class IntentResult_Android : IIntentResults
    {
        public Context Context { get { return Android.App.Application.Context; } }

        /// <summary>
        /// Passed to StartActivityForResult so the activity's result callback can match the
        /// manual-pay reply.
        /// </summary>
        public const int MANUAL_PAY_CLOVER_REQUEST_CODE = 1000;

        public void SendIntentResult(string action, string command, string content)
        {
            var intent = new Intent("com.ellafen.prepaidmini");
            intent.PutExtra("ACTION", action);
            // The caller reads the ACTION extra plus one extra whose key is the command; Finish
            // then ends this activity so the result is delivered.
            intent.PutExtra(command, content);

            ((Activity)Forms.Context).SetResult(Result.Ok, intent);
            ((Activity)Forms.Context).Finish();
        }

        public void SendIntentMultipleResults(string action, List<Tuple<string, string>> commands)
        {
            var intent = new Intent("com.ellafen.prepaidmini");
            intent.PutExtra("ACTION", action);

            // A null list sends only the ACTION extra; a repeated key overwrites the earlier
            // value.
            if(commands != null)
            {
                foreach(var command in commands)
                {
                    intent.PutExtra(command.Item1, command.Item2);
                }
            }

            ((Activity)Forms.Context).SetResult(Result.Ok, intent);
            ((Activity)Forms.Context).Finish();
        }

        public async void SendOrderToClover(string productName, decimal amount, CommandResponse response, bool isTaxable = false)
        {
            var clover = new Clovery(Context);
            // ProductCode is the prefix plus the ticket, so ticket 42 gives "#PPMini#42"; the
            // returned id may be null, which StartRegisterOrder ignores.
            var orderId = await Task.Run(() => clover.PlaceProductInOrder(new OrderProduct() { ProductName = productName, ProductCode = "#PPMini#" + response.Ticket, Price = amount, IsTaxable = isTaxable }));

            StartRegisterOrder(orderId);
        }

        public async Task<List<string>> GetPrepaidLineItems(string orderId)
        {
            var items = await Task.Run(() =>
            {
                var clover = new Clovery(Context);

                // Line items are returned only for fully paid orders; otherwise the task yields
                // null.
                if (!clover.IsOrderFullyPaid(orderId))
                {
                    return null;
                }

                var lineItems = clover.GetPrepaidLineItems(orderId, "#PPMini#");
                clover.DisconnectOrderAndInventory();

                return lineItems;
            });

            return items;
        }

        public async void PrintReceipt(string textToPrint)
        {
            var clover = new Clovery(Context);

            await Task.Run(() => clover.PrintText(textToPrint));
            await Task.Run(() => clover.DisconnectOrderAndInventory());
        }

        public void StartApplication(string packageName)
        {
            var intent = Context.PackageManager.GetLaunchIntentForPackage(packageName);

            if (intent != null)
            {
                // NewTask lets the other app's launch activity start in its own task.
                intent.AddFlags(ActivityFlags.NewTask);
                Forms.Context.StartActivity(intent);
            }
        }

        public async Task<MerchantInfo> GetMerchantInformation()
        {
            var clover = new Clovery(Context);

            var info = await Task.Run(() => clover.GetMerchantInformation());

            return info;
        }

        public void StartRegisterOrder(string orderId)
        {
            if (orderId == null)
            {
                return;
            }

            Intent intent = new Intent(Intents.ACTION_START_REGISTER);
            intent.PutExtra(Intents.EXTRA_ORDER_ID, orderId);

            // Without an app that handles the intent, nothing starts and no error is raised.
            if (intent.ResolveActivity(Context.PackageManager) != null)
            {
                Forms.Context.StartActivity(intent);
            }
        }

        public void StartManualPay(decimal totalAmount)
        {
            Intent intent = new Intent(Intents.ACTION_MANUAL_PAY);
            // The amount goes as a long in hundredths, truncated, so 12.345 becomes 1234.
            intent.PutExtra(Intents.EXTRA_AMOUNT, (long)(totalAmount * 100));

            if (intent.ResolveActivity(Context.PackageManager) != null)
            {
                ((Activity)Forms.Context).StartActivityForResult(intent, MANUAL_PAY_CLOVER_REQUEST_CODE);
            }
        }

        public void StartManualRefund(decimal amount)
        {
            Intent intent = new Intent(Intents.ACTION_MANUAL_REFUND);
            intent.PutExtra(Intents.EXTRA_AMOUNT, (long)(amount * 100));

            if (intent.ResolveActivity(Context.PackageManager) != null)
            {
                Forms.Context.StartActivity(intent);
            }
        }
    }

}
