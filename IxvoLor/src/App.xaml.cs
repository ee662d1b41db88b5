using System.Globalization;
using IxvoLor.Interfaces;
using System.Collections.Generic;
using Xamarin.Forms;
using System;
using System.Threading;
using System.Threading.Tasks;

namespace IxvoLor
{
    /// <summary>
    /// Global object to have access to Database from everywhere, include other pages
    /// ScreenWidth/Height variables to determine on which device app is running
    /// </summary>
    public class App : Application
    {
        public static Initializer Initializer = new Initializer();
        public static String IntentAction { get; set; } = null;
        public static String IntentProductCommand { get; set; } = null;
        public static String IntentTransactionId { get; set; } = null;

        // store to pass selected items when clover is calling app from sales screen, ussually after item selection
        public static List<String> CloverOrderItems { get; set; } = null;

        public static int ScreenWidth;
        public static int ScreenHeight;
        public static double ScreenDensity;

        public App()
        {
            DependencyService.Get<ILocalise>().SetLocale(new CultureInfo(Initializer.UIlanguage)); // set app locale
            // initialize ui boot screen
            MainPage = new HomePage();
        }

        /// <summary>
        /// Constructor used when the app is launched by an intent (clover sales screen, start or release)
        /// </summary>
        public App(string intentAction, string productCommand, string transactionId, List<String> orderItems)
        {
            IntentAction = intentAction;
            IntentProductCommand = productCommand;
            IntentTransactionId = transactionId;
            CloverOrderItems = orderItems;
            // "CLOVER" is matched case-sensitively, while "START" and "RELEASE" are matched in any
            // case. When a null action reaches the fallback, it also sets the locale, just like
            // the default constructor.
            if (IntentAction == "CLOVER")
            {
                MainPage = new PlaceOrderPage(IntentAction);
            }
            else if (IntentAction?.ToUpper() == "START")
            {
                // A null or unknown product command falls back to HomePage.
                ProcessStartIntent(IntentProductCommand); // use start/product for intent
            }
            else if (IntentAction?.ToUpper() == "RELEASE")
            {
                // A missing or non-numeric transaction id turns into 0 and is passed on as 0.
                Int32.TryParse(IntentTransactionId, out int transId);
                MainPage = new PlaceOrderPage(transId);
            }
            else
            { // started without intent
                // initialize ui boot screen
                DependencyService.Get<ILocalise>().SetLocale(new CultureInfo(Initializer.UIlanguage)); // set app locale
                MainPage = new HomePage();
            }
        }

        internal void ProcessStartIntent(string productCommand)
        {
            switch (productCommand?.ToUpper())
            {
                case "ALL":
                    MainPage = new HomePage();
                    break;

                case "DOMESTIC":
                    MainPage = new ProductSelectPage(new DomesticTopUp(Initializer.Database), "Domestic Top-Up");
                    break;

                case "INTERNATIONAL":
                    MainPage = new ProductSelectPage(new InternationalTopUp(Initializer.Database), "International Top-Up");
                    break;

                case "TOLLS":
                    MainPage = new SunPassPage(Initializer.Database, Initializer.TimeoutTimer);
                    break;

                case "LONGDISTANCE":
                    MainPage = new CardTypePage();
                    break;

                case "BILLPAYMENT":
                    MainPage = new BPCategoriesPage();
                    break;
                case "APPUPDATE":
                    MainPage = new HomePage();
                    // The update runs in the background while HomePage is shown. Any exception it
                    // throws stays inside the returned task and is not observed here.
                    Task.Factory.StartNew(async () => await Initializer.RunUpdaters());
                    break;
                case "APPVERSION":
                    MainPage = new HomePage();
                    Task.Factory.StartNew(() =>
                    {
                        // The alert must run on the main thread. By then, MainPage is the HomePage
                        // set just above.
                        Device.BeginInvokeOnMainThread(() =>
                        {
                            App.Current.MainPage.DisplayAlert("Information", $"MID: {Initializer.Merchant.MerchantId}\n" +
                                    $"TID:{Initializer.Merchant.TerminalId}\n" +
                                    "SN: " + Initializer.Merchant.SerialNumber + "\n\n" +
                                    $"Version: {Initializer.VersionNumber} ({ScreenWidth}/{ScreenHeight})\n" +
                                    $"Updated on:{Initializer.Merchant.LastUpdate}", "Accept");
                        });
                    });
                    break;
                default:
                    MainPage = new HomePage();
                    break;
            }
        }

        private void ProcessReleaseIntent(string transactionId)
        {
            Int32.TryParse(transactionId, out int transId);
            MainPage = new PlaceOrderPage(transId);
        }

        private void ScheduleHourlyUpdateTask()
        {
            // The callback returns false so this timer fires once; the next one is scheduled only
            // after the update checks finish, so a slow update never overlaps a second run.
            Device.StartTimer(TimeSpan.FromMinutes(1), () => // start timer for hourly update reminder throughout the day
            {
                Task.Factory.StartNew(() => Device.BeginInvokeOnMainThread(async () =>
                {
                    // run update only after configured hour and if the merchants update date column indicates that we didnt reach configured time yet to prevent checking database every minute
                    if (DateTime.Now > Initializer.UpdateDateTime && Initializer.UpdateDateTime > Initializer.Merchant.LastUpdate)
                    {
                        await Initializer.RunUpdaters();
                    }

                    // run daily update on clover when not launched by intent
                    if (IntentAction == null && Initializer.IsRunningOnClover)
                    {
                        // Comparing the full calendar date so an update from a previous year is not
                        // counted as today's.
                        if (Initializer.Merchant.LastUpdate.Date != DateTime.Now.Date)
                        {
                            await Initializer.RunUpdaters(); // run update
                        }
                    }

                    ScheduleHourlyUpdateTask(); // then restart timer again
                }));

                return false;
            });
        }

        private void ScheduleTimeoutTask()
        {
            Device.StartTimer(TimeSpan.FromSeconds(60), () => // start timer for timeout reminder of the last use of app

            {
                // only these screens when used after 2 minutes will have us go back to homepage
                // its not in ifs because when restarting system we dont know why app was started, so i think its better to have fail safe to be in root page
                if (Xamarin.Forms.Application.Current.MainPage is HomePage) return true;
                if (Xamarin.Forms.Application.Current.MainPage is ReportsPage) return true;
                if (Xamarin.Forms.Application.Current.MainPage is AuthorizationPage) return true;
                // An order page that is still placing an order is never reset. Leaving it
                // mid-order would abandon the transaction.
                if (Xamarin.Forms.Application.Current.MainPage is IOrderPlacement && (Xamarin.Forms.Application.Current.MainPage as IOrderPlacement).IsPlacingOrder()) return true;

                // Only screens that reach this check are reset: home, reports, authorization and
                // an order placement still in progress are always left alone. The reset needs more
                // than 120 seconds since the last recorded activity, so with a 60 second tick the
                // actual return happens between 2 and 3 minutes of inactivity.
                if ((DateTime.Now - Initializer.TimeoutTimer.Current()).TotalSeconds > 120 && IntentAction == null)
                {
                    MainPage = new HomePage();
                }

                return true; // repeat every time
            });
        }

        /// <summary>
        /// Lifecycle events
        /// </summary>
        protected override async void OnStart()
        {
            // Culture is forced to en-US for the current thread, for new threads and for
            // localisation, so number and date formatting stays the same whatever the device
            // language.
            Thread.CurrentThread.CurrentCulture = new CultureInfo("en-US");
            CultureInfo.DefaultThreadCurrentCulture = new CultureInfo("en-US");
            CultureInfo.DefaultThreadCurrentUICulture = new CultureInfo("en-US");
            DependencyService.Get<ILocalise>().SetLocale(new CultureInfo("en-US"));

            // Updates run before any timer is scheduled and without popups, because the start
            // screen may already be showing.
            await Initializer.RunUpdaters(showPopups: false);

            if (Initializer.IsRunningOnClover)
            {
                Droid.MerchantInfoService.StartService(Android.App.Application.Context, "com.ellafen.prepaidmini.action.ACTION_IS_CLOVER_FREE");

                // save this device as lead only once
                if (!Initializer.Preferences.Get(Preference.IsAddedAsLead, false))
                {
                    // The lead request goes out only for merchant 834. The preference is read here
                    // but never set in this method, so this check repeats on every start until
                    // something else stores it.
                    if (Initializer?.Merchant?.MerchantId == 834)
                    {
                        Droid.MerchantInfoService.StartService(Android.App.Application.Context, "com.ellafen.prepaidmini.action.ACTION_SAVE_CLOVER_LEAD");
                    }
                }
            }

            // if we launched with intent we wont auto log out or run hourly updates since on restart it would go to previous screen
            if (App.IntentAction == null)
            {
                ScheduleTimeoutTask();
                ScheduleHourlyUpdateTask();
            }

            // Handle when your app starts
        }

        protected override void OnSleep()
        {
            // Handle when your app sleeps
        }

        protected override void OnResume()
        {
            // Handle when your app resumes
        }
    }
}
