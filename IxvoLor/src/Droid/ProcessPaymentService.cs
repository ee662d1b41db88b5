/*
 * Reacts to a processed payment by checking whether the order holds prepaid items and, if it does,
 * opening the main screen for that order. StartActionPaymentProcessed queues the order id, and
 * OnHandleIntent passes it to ProcessPayment on the worker thread. ProcessPayment asks Clovery for
 * the order's line items tagged "#PPMini#" and disconnects. If any are found, it launches
 * MainActivity with action "CLOVER" and the id in PREPAID_ORDER_ID.
 */
using System;
using System.Collections.Generic;
using Android.App;
using Android.Content;
using Android.Util;

namespace IxvoLor.Droid
{
    [Service(Exported = false)]
    class ProcessPaymentService : IntentService
    {
        public ProcessPaymentService() : base("ProcessPaymentService") { }

        public static void StartActionPaymentProcessed(Context context, string orderId)
        {
            Intent intent = new Intent(context, typeof(ProcessPaymentService));
            intent.SetAction(Intents.ACTION_PAYMENT_PROCESSED);
            intent.PutExtra(Intents.EXTRA_CLOVER_ORDER_ID, orderId);
            context.StartService(intent);

        }

        protected override void OnHandleIntent(Intent intent)
        {
            if (intent != null)
            {
                string action = intent.Action;
                if (Intents.ACTION_PAYMENT_PROCESSED == action)
                {
                    string orderId = intent.GetStringExtra(Intents.EXTRA_CLOVER_ORDER_ID);
                    // A missing order id ends the request without any work or log.
                    if (orderId != null) ProcessPayment(orderId);
                }
            }
        }


        private void ProcessPayment(string orderId)
        {
            try
            {
                Clovery clover = new Clovery(this);
                List<string> prepaidLines = clover.GetPrepaidLineItems(orderId, "#PPMini#");
                clover.DisconnectOrderAndInventory();
                // A null list makes the lifted comparison false, so the order counts as not
                // prepaid.
                Log.Info($"PPM: ProcessPaymentService {orderId} is prepaid order", (prepaidLines?.Count > 0).ToString());
                if (prepaidLines?.Count > 0)
                {
                    Log.Info($"PPM: ProcessPaymentService", $"Executing OrderId {orderId}");
                    var  intent = new Intent(this, typeof(MainActivity));
                    intent.SetAction("CLOVER");
                    intent.PutExtra("PREPAID_ORDER_ID", orderId);
                    // NewTask is required because the activity is started from a service rather
                    // than from an activity; ExcludeFromRecents keeps it off the recent-apps list.
                    intent.AddFlags(ActivityFlags.NewTask);
                    intent.AddFlags(ActivityFlags.ExcludeFromRecents);
                    StartActivity(intent);
                }

            }
            catch (Exception ex)
            {
                // The error is logged and no activity is launched.
                Log.Error("PPM: Error ProcessPaymentService ", $"Executing OrderId {orderId} \n{ex.Message}");
            }
        }
    }
}
