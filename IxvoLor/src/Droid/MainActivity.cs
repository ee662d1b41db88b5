/*
 * Android activity that starts the Forms app. It initializes Forms, storage, dialogs and Epson
 * printer discovery, then reads the launch intent into a command, product code and transaction ID
 * for App. It registers a local receiver for the Clover broadcasts. While App.IntentAction is
 * still null, it installs a handler that restarts the app after an unhandled exception. Teardown
 * happens in OnDestroy; discovery runs between OnStart and OnStop. OnBackPressed is tied to the
 * Forms navigation stack, and OnActivityResult relays Clover payment results.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

using Android.App;
using Android.Content;
using Android.OS;
using Android.Runtime;
using Android.Support.V4.Content;
using Android.Views;
using IxvoLor.Droid;

namespace IxvoLor.Droid
{
    [Activity(Label = "Prepaid",
        Theme = "@android:style/Theme.Holo",
        Name = "com.ellafen.prepaidmini.MainActivity",
        Exported = true,
        MainLauncher = false,
        ConfigurationChanges = Android.Content.PM.ConfigChanges.ScreenSize | Android.Content.PM.ConfigChanges.Orientation)]
    [IntentFilter(new[] { "com.ellafen.prepaidmini" }, Categories = new[] { "android.intent.category.DEFAULT", "android.intent.category.BROWSABLE" })]
    public class MainActivity : global::Xamarin.Forms.Platform.Android.FormsApplicationActivity
    {
        // Kept so OnDestroy can unregister the same instance.
        CloverMerchantInfoBradcastReceiver receiver;

        // Stored so OnDestroy can detach exactly this handler.
        EventHandler<RaiseThrowableEventArgs> unhandledExceptionHandler;

        // Static, and replaced on every OnCreate. OnStart and OnStop use whatever instance was
        // created last.
        public static global::Com.Synelio.Epsonsdk.EpsonDiscovery Discovery;

        // Dividing pixels by density gives density-independent units, e.g. 1080 px at density 2.0
        // gives 540.
        void UpdateDisplayMetrics()
        {
            // Convert dp to zoomed pixels and report that as the size of the window.

            App.ScreenWidth = (int)(Resources.DisplayMetrics.WidthPixels / Resources.DisplayMetrics.Density);
            App.ScreenHeight = (int)(Resources.DisplayMetrics.HeightPixels / Resources.DisplayMetrics.Density);
            App.ScreenDensity = Resources.DisplayMetrics.Density;
        }


        protected override void OnCreate(Bundle bundle)
        {

            var action = Intent.Action;
            string productCode = null;
            string transactionID = null;
            List<string> args = null;

            // Created here so it exists before OnStart calls StartDiscovery.
            Discovery = new Com.Synelio.Epsonsdk.EpsonDiscovery(this);
            base.OnCreate(bundle);



            // Forms must be initialized before LoadApplication runs below.
            global::Xamarin.Forms.Forms.Init(this, bundle);
            PerpetualEngine.Storage.SimpleStorage.SetContext(ApplicationContext);

            Acr.UserDialogs.UserDialogs.Init(this);

            // keep screen always on
            this.Window.SetFlags(WindowManagerFlags.KeepScreenOn, WindowManagerFlags.KeepScreenOn);
            this.Window.SetFlags(WindowManagerFlags.Fullscreen, WindowManagerFlags.Fullscreen);

            UpdateDisplayMetrics();

            // For any action except "CLOVER", action is replaced by the "COMMAND" extra, so App
            // receives the command and not the intent action; a missing extra gives null. For
            // "CLOVER", the action passes through and only the order ID is read.
            if (!string.IsNullOrEmpty(action))
            {
                if (action != "CLOVER")
                {
                    action = Intent.GetStringExtra("COMMAND");
                    productCode = Intent.GetStringExtra("PRODUCT");
                    transactionID = Intent.GetStringExtra("TRANSACTIONID");
                }
                else
                {
                    transactionID = Intent.GetStringExtra("PREPAID_ORDER_ID");
                }
            }

            if (App.IntentAction == null)
            {
                // CancelCurrent replaces any earlier pending intent with request code 0 for this
                // activity.
                var pendingIntent = PendingIntent.GetActivity(this, 0, new Intent(this, typeof(MainActivity)), PendingIntentFlags.CancelCurrent);

                // On an unhandled exception, an RTC alarm reopens the activity 800 ms later, and
                // the process is then killed.
                unhandledExceptionHandler = (sender, eventArgs) =>
                {
                    var mgr = (AlarmManager)GetSystemService(Context.AlarmService);

                    //restart your application  

                    mgr.Set(AlarmType.Rtc, Java.Lang.JavaSystem.CurrentTimeMillis() + 800, pendingIntent);

                        // kill current process to avoid crash  

                        Android.OS.Process.KillProcess(Android.OS.Process.MyPid());
                };
                AndroidEnvironment.UnhandledExceptionRaiser += unhandledExceptionHandler;
                }

            // Register local receiver to check
            // if running on Clover device
            receiver = new CloverMerchantInfoBradcastReceiver();
            // Matches exactly the two actions InternalBroadcast handles.
            var intentFilter = new IntentFilter("com.ellafen.prepaidmini.action.ACTION_IS_CLOVER_FREE");
            intentFilter.AddAction("com.ellafen.prepaidmini.action.ACTION_SAVE_CLOVER_LEAD");

            // A local registration only receives broadcasts sent within this app's process.
            LocalBroadcastManager.GetInstance(this).RegisterReceiver(receiver, intentFilter);

            try
            {

                // args is always null here. A failure while loading the app is written to the
                // console, and the activity stays open.
                LoadApplication(new App(action, productCode, transactionID, args));

            }
            catch (Exception e)
            {
                Console.WriteLine(e);
            }
        }


        // The base method is never called, so Back never closes the activity by itself.
        public override void OnBackPressed()
        {

            // On any page other than the home or order page, Back follows MainNavigation. If the
            // current page is on top, it is removed first, and the new top becomes the main page.
            if (!(Xamarin.Forms.Application.Current.MainPage is HomePage) && !(Xamarin.Forms.Application.Current.MainPage is PlaceOrderPage))
            {
                

                if (App.Initializer.MainNavigation.Peek() ==  Xamarin.Forms.Application.Current.MainPage) App.Initializer.MainNavigation.PopTimeout();
                Xamarin.Forms.Application.Current.MainPage = App.Initializer.MainNavigation.Peek();
                return;
            }

            // if running from intent, HomePage was 
            // set as mainpage and need to clear this.
            if (App.IntentAction != null)
            {
                // On the home or order page, Back does nothing unless the app was started by an
                // intent, in which case "START_END" is sent as a result.
                Xamarin.Forms.DependencyService.Get<IIntentResults>().SendIntentMultipleResults("START_END", null);
            }
        }

        // Request code 1000 is the Clover payment result. Success is checked off the UI thread and
        // forwarded to the order or release page if one is current; other pages ignore it.
        protected override async void OnActivityResult(int requestCode, [GeneratedEnum] Android.App.Result resultCode, Intent data)
        {
            base.OnActivityResult(requestCode, resultCode, data);
            if(requestCode == 1000)
            {

                var wasPaymentSuccessful = await Task.Run(() =>
                {
                    var cloverSDK = new Clovery(ApplicationContext);
                    return cloverSDK.WasPaymentSuccessful(data);
                });

                var success = wasPaymentSuccessful;

                if (Xamarin.Forms.Application.Current.MainPage is OrdersToReleasePage) (Xamarin.Forms.Application.Current.MainPage as OrdersToReleasePage).OnActivityResult(success);
                else if (Xamarin.Forms.Application.Current.MainPage is PlaceOrderPage) (Xamarin.Forms.Application.Current.MainPage as PlaceOrderPage).OnActivityResult(success);


                // resultCode is only logged; the page is notified from the SDK's answer alone.
                if(Result.Ok == resultCode)
                {
                    Android.Util.Log.Info("PPM: Manual Pay Result: ", "OK");

                }
                else // canceled
                {
                    Android.Util.Log.Info("PPM: Manual Pay Result: ", "CANCELED");
                }
            }

        }

        protected override void OnResume()
        {
            
            base.OnResume();
         
        }

        protected override void OnDestroy()
        {
            base.OnDestroy();

            // Undoes the registration made in OnCreate.
            if (receiver != null)
                LocalBroadcastManager.GetInstance(this).UnregisterReceiver(receiver);

            if (unhandledExceptionHandler != null)
            {
                AndroidEnvironment.UnhandledExceptionRaiser -= unhandledExceptionHandler;
                // Cleared so a second OnDestroy does not try to detach it again.
                unhandledExceptionHandler = null;
            }


        }

        protected override void OnStart()
        {
            base.OnStart();
            // A discovery failure on start is logged rather than crashing the activity.
            try
            {
                Discovery.StartDiscovery();
            }
            catch (System.Exception ex)
            {
                System.Console.WriteLine("Exception " + ex);
            }
        }

        protected override void OnStop()
        {
            base.OnStop();
            Discovery.StopDiscovery();
        }
    }
}
