/*
 * Answers two requests on a background worker: whether the merchant is on a terminal plan, and
 * registering the merchant as a lead. StartService queues an intent carrying an action, and
 * OnHandleIntent routes it to IsCloverFree or SaveCloverMerchantAsLead. Each handler opens a
 * Clovery connection, reads the merchant information and disconnects. It then replies by a local
 * broadcast whose action equals the request's action, so listeners register for those same action
 * strings.
 */
using System;
using System.Collections.Generic;
using Android.App;
using Android.Content;
using Android.Support.V4.Content;
using Android.Util;
using System.Linq;
using System.Threading.Tasks;
using Android.Content.Res;


namespace IxvoLor.Droid
{
    /// <summary>
    /// Not exported, so only intents from this app can start it.
    /// </summary>
    [Service(Exported = false)]
    public class MerchantInfoService : IntentService
    {
        public MerchantInfoService() : base("MerchantInfoService") { }
        public const string ACTION_IS_CLOVER_FREE = "com.ellafen.prepaidmini.action.ACTION_IS_CLOVER_FREE";
        public const string EXTRA_IS_CLOVER_FREE = "com.ellafen.prepaidmini.extra.EXTRA_IS_CLOVER_FREE";

        public const string ACTION_SAVE_CLOVER_LEAD = "com.ellafen.prepaidmini.action.ACTION_SAVE_CLOVER_LEAD";

        /// <summary>
        /// Any action string is accepted here, but OnHandleIntent acts only on the two constants
        /// above.
        /// </summary>
        public static void StartService(Context context,string action)
        {
            Intent intent = new Intent(context, typeof(MerchantInfoService));
            intent.SetAction(action);
            context.StartService(intent);
        }

        protected override void OnHandleIntent(Intent intent)
        {
            if (intent != null)
            {
                string action = intent.Action;
                // Actions are compared as plain strings; an unrecognised or null action does
                // nothing.
                if (action == ACTION_IS_CLOVER_FREE)
                {
                    IsCloverFree();
                }
                else if (action == ACTION_SAVE_CLOVER_LEAD)
                {
                    // The worker thread waits for the task, so the service stays alive until
                    // registration finishes.
                    Task.Run(async () => await SaveCloverMerchantAsLead()).Wait();
                }
            }
        }

        

        private async Task SaveCloverMerchantAsLead()
        {
            // Carries no extras: its arrival alone tells listeners that registration succeeded.
            Intent intentResult = new Intent(ACTION_SAVE_CLOVER_LEAD);
            try
            {
                Clovery clover = new Clovery(this);
                MerchantInfo merchantInfo = clover.GetMerchantInformation();
                clover.DisconnectOrderAndInventory();
                // The address text is lowercased, split on commas and trimmed. Each field below
                // then takes the first part containing its key and removes the key, so parts
                // "city=springfield" and "zip=12345" give City "springfield" and Zip "12345". A
                // missing key gives an empty string.
                IEnumerable<string> accountAddress = merchantInfo.Address.ToLower().Split(',').Select(x => x.Trim());


                AccountInformation lead = new AccountInformation
                {
                    Address = (accountAddress.Where(x => x.Contains("merchantaddress{address1=")).DefaultIfEmpty("").First()).Replace("merchantaddress{address1=",""),
                    Zip = (accountAddress.Where(x => x.Contains("zip=")).DefaultIfEmpty("").First()).Replace("zip=",""),
                    Country = (accountAddress.Where(x => x.Contains("country=")).DefaultIfEmpty("").First()).Replace("country=", ""),
                    City = (accountAddress.Where(x => x.Contains("city=")).DefaultIfEmpty("").First()).Replace("city=", ""),
                    State = (accountAddress.Where(x => x.Contains("state=")).DefaultIfEmpty("").First()).Replace("state=", ""),
                    BusinessName = merchantInfo.Name,
                    Phone = merchantInfo.PhoneNumber
                };

                RegisterTerminal register = new RegisterTerminal();
                bool response = await register.RegisterLeadInfoV2(lead);
                // On failure or exception nothing is broadcast, only logged, so listeners get no
                // reply in those cases.
                if (response)
                { 
                    LocalBroadcastManager.GetInstance(this).SendBroadcast(intentResult);
                    Log.Info("#PPM#", "SaveCloverMerchantAsLead: Successful "); 
                }
                else { Log.Info("#PPM#", "SaveCloverMerchantAsLead: Fail "); }
            }
            catch (Exception ex) { Log.Error("PPM", "SaveCloverMerchantAsLead: Exeption => " + ex.Message+" "); }
        }

        private void IsCloverFree()
        {
            Intent intentResult = new Intent(ACTION_IS_CLOVER_FREE);
            try
            {
                bool isCloverFree = false;
                // When IsRunningClover returns false the answer is false without connecting;
                // otherwise it is the merchant's IsTerminalPlan flag.
                if (new IsRunningClover_Android().IsRunningClover() == false)
                {
                    isCloverFree = false;
                }
                else
                {
                    Clovery clover = new Clovery(this);
                    isCloverFree = clover.GetMerchantInformation().IsTerminalPlan ;
                    clover.DisconnectOrderAndInventory();
                }

                // The reply is sent whether the answer is true or false; only an exception stops
                // it.
                intentResult.PutExtra(EXTRA_IS_CLOVER_FREE, isCloverFree);
                LocalBroadcastManager.GetInstance(this).SendBroadcast(intentResult);
                Log.Info("#PPM#",$"IsCloverFree: {isCloverFree} ");

            }
            catch (Exception ex){ Log.Error("PPM", "IsCloverFree: Exeption => " + ex.Message+" "); }
        }


    }
}
