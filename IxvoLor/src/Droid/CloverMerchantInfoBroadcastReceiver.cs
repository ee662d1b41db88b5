/*
 * Receives local broadcasts and passes each intent to InternalBroadcast, which acts on two
 * actions. One reports whether Clover is free, which sets the home page's shopping-cart flag and
 * the initializer's Clover flag. The other records in preferences that the merchant was added as a
 * lead. Any exception is logged and not rethrown.
 */
using System;

using Android.App;
using Android.Content;
using Android.Support.V4.Content;
using Android.Util;
using Xamarin.Forms;

namespace IxvoLor.Droid
{
    [BroadcastReceiver]
    public class CloverMerchantInfoBradcastReceiver : BroadcastReceiver
    {
        /// <summary>
        /// Used to receive result broadcast from Clover on
        /// getting merchant info.
        /// </summary>
        public override void OnReceive(Context context, Intent intent)
        {
                Log.Info("PPM: CloverMerchantInfoBradcastReceiver", "Entering");
                try
                {
                    var broadcast = new InternalBroadcast();
                   broadcast.ResolveBroadcast(intent);
                }catch(Exception e)
                {
                Log.Error("PPM: CloverMerchantInfoBradcastReceiver", e.Message);
            }
            
        }
    }

    
    public class InternalBroadcast
    {
        public void ResolveBroadcast(Intent intent)
        {
            Log.Info("PPM: ResolveBroadcast", "InternalBradcast");


            // The two action checks are independent, and intents with any other action are
            // ignored.
            if (intent.Action == "com.ellafen.prepaidmini.action.ACTION_IS_CLOVER_FREE")
            {
                Log.Info("PPM: ResolveBroadcast", "Action_Clover_Free Detecting clover free");
                // A missing extra reads as false.
                bool isCloverFreeInBundle = intent.GetBooleanExtra("com.ellafen.prepaidmini.extra.EXTRA_IS_CLOVER_FREE", false);
                // The home page flag is set only when it is the current main page.
                if (Xamarin.Forms.Application.Current.MainPage is HomePage) (Xamarin.Forms.Application.Current.MainPage as HomePage).ShowShopingCar = isCloverFreeInBundle;
                // Only the initializer flag is guarded by this null check; the home page update
                // above runs either way.
                if (App.Initializer != null)
                {
                    App.Initializer.IsCloverTerminal = isCloverFreeInBundle;
                }
            }

            if (intent.Action == "com.ellafen.prepaidmini.action.ACTION_SAVE_CLOVER_LEAD")
            {
                Log.Info("PPM: ResolveBroadcast", "Action_Save_Clover_Lead Saving merchant lead");
                // The null-conditional skips the write when the initializer is not set.
                App.Initializer?.Preferences.Put<bool>(Preference.IsAddedAsLead, true);
            }

        }


    }
}
