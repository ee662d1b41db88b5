/*
 * Listens for Clover's payment-processed broadcast and hands the order id from its extras to
 * ProcessPaymentService, logging and swallowing any exception the handoff throws.
 */
using Android.App;
using Android.Content;
using Android.Util;

namespace IxvoLor.Droid
{
    /// <summary>
    /// The filter literal must match Intents.ACTION_PAYMENT_PROCESSED, which OnReceive compares
    /// against.
    /// </summary>
    [BroadcastReceiver(Enabled = true)]
    [IntentFilter(new[] { "com.clover.intent.action.PAYMENT_PROCESSED" })]
    public class MainBroadcastReceiver : BroadcastReceiver
    {
        protected const string SHARED_PREFERENCES_NAME = "com.ellafen.prepaidmini.shared.preferences.file";
        protected const string PAYMENT_PROCESSOR_APPLICATION = "com.ellafen.prepaidmini.payment.processor";

        public override void OnReceive(Context context, Intent intent)
        {
            Log.Info("PPM: MainBroadcastReceiver", "Entering");
            try
            {
                if (intent.Action == Intents.ACTION_PAYMENT_PROCESSED)
                {
                    Log.Info("PPM: MainBroadcastReceiver", "Proccessing Payment");
                    // This is null if the broadcast lacks the com.clover order id extra, and it is
                    // passed on without a check.
                    var orderId = intent.GetStringExtra(Intents.EXTRA_CLOVER_ORDER_ID);
                    ProcessPaymentService.StartActionPaymentProcessed(context, orderId);
                }
            }
            catch (System.Exception e)
            {
                Log.Error("PPM: MainBroadcastReceiver", e.Message);
            }
        }
    }
}
