/*
 * Checks the app's Android layer on the shared app host. It covers started activities, the
 * registered dependency implementations, the native printer, result intents, register orders,
 * merchant-info services, payment broadcasts, the SQLite location, seeded documents and the
 * package manager. Each test instance starts the host through DroidDevice.Start. It then reads
 * what the app asked of Android from the host's StartedActivities, StartedServices and Finished
 * lists. Services the app starts are only recorded, so DroidDevice.Run makes and runs them. Tests
 * that add products to the register call CloseOpenOrder first so their products open an order of
 * their own.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Android.App;
using Android.Content;
using Android.OS;
using Android.Support.V4.Content;
using Devices;
using IxvoLor.Droid;
using Xamarin.Forms;
using Xunit;
using Host = IxvoLor.Tests.App.AppHostFixture.Host;

namespace IxvoLor.Tests.Droid
{
    /// <summary>
    /// In the "Devices" collection with BindingTests, since both use the one register and the same
    /// paper logs.
    /// </summary>
    [Collection("Devices")]
    public class DroidTests
    {
        /// <summary>
        /// A field initializer, so each test instance starts the host again.
        /// </summary>
        readonly Host host = DroidDevice.Start();

        static Context AppContext => Android.App.Application.Context;

        [Fact]
        public void SplashStartsTheMainActivity()
        {
            // Null is the saved state a first creation receives.
            new SplashActivity().PerformCreate(null);

            var started = host.StartedActivities.Last();
            Assert.Equal(typeof(MainActivity), started.Intent.Component.Type);
            Assert.Equal("com.ellafen.prepaidmini.MainActivity", started.Intent.Component.ClassName);
            // -1 is the request code of a plain StartActivity that asks for no result.
            Assert.Equal(-1, started.RequestCode);
        }

        [Fact]
        public void EveryInterfaceAJobCallsHasOneDroidImplementation()
        {
            // What DependencyService finds: the [assembly: Dependency] types of the app.
            var registered = typeof(MainActivity).Assembly.CustomAttributes
                .Where(a => a.AttributeType == typeof(DependencyAttribute))
                .Select(a => (Type)a.ConstructorArguments[0].Value).ToList();
            // Assert.Single both requires exactly one registered type assignable to the contract
            // and returns it.
            Type Serving(Type contract) => Assert.Single(registered, contract.IsAssignableFrom);

            Assert.Equal(typeof(FontSize_Android), Serving(typeof(IFontSize)));
            Assert.Equal(typeof(IntentResult_Android), Serving(typeof(IIntentResults)));
            Assert.Equal(typeof(Printer_Android), Serving(typeof(IPrinter)));
            Assert.Equal(typeof(Documents_Android), Serving(typeof(IDocuments)));
            Assert.Equal(typeof(DeviceIdentifier_Android), Serving(typeof(IDeviceIdentifier)));
            Assert.Equal(typeof(SQLite_Android), Serving(typeof(ISQLite)));
            // 40 pixels in sp of the register's screen (scaled density 1.5).
            Assert.Equal(26, new FontSize_Android().GetExtraLargeSize());
        }

        [Fact]
        public void PrinterAndroidPrintsAReceiptOnTheNativePrinter()
        {
            var printer = new Printer_Android();
            // Only what is written after this point is compared.
            var before = PaperLog.Read("cprinter").Length;

            Assert.True(printer.IsPrinterAvailable(EPrinterType.OTHER));
            // OpenPrinter reports a PrinterResponse as an int.
            Assert.Equal((int)PrinterResponse.Success, printer.OpenPrinter(EPrinterType.OTHER));
            printer.PrintString("Order 745600\nTotal 26.75");
            printer.PrintLF();
            printer.PrintLF();
            printer.ClosePrinter();

            // Each PrintLF adds one line break after the printed string.
            Assert.Equal("Order 745600\nTotal 26.75\n\n", PaperLog.Read("cprinter").Substring(before));
        }

        [Fact]
        public void PrinterAndroidOpenReportsErrorsAndKeepsAnOpenPrinter()
        {
            // The SII type and an undefined type value both fail to open.
            Assert.Equal((int)PrinterResponse.ErrorOpenPrinter, new Printer_Android().OpenPrinter(EPrinterType.SII));
            Assert.Equal((int)PrinterResponse.ErrorOpenPrinter, new Printer_Android().OpenPrinter((EPrinterType)7));

            var printer = new Printer_Android();
            printer.OpenPrinter(EPrinterType.OTHER);
            // An open printer is kept, whatever type is asked for next.
            Assert.Equal((int)PrinterResponse.Success, printer.OpenPrinter(EPrinterType.SII));
            // The printer kept is the OtherPrinter opened first, and ClosePrinter clears it back
            // to null.
            Assert.IsType<OtherPrinter>(printer.Printer);
            printer.ClosePrinter();
            Assert.Null(printer.Printer);
        }

        [Fact]
        public void IntentResultsFinishTheActivityWithTheirExtras()
        {
            var results = new IntentResult_Android();

            // Each tuple becomes a string extra next to the action under "ACTION"; the result is
            // set on the activity on screen, which is finished with Ok.
            results.SendIntentMultipleResults("RELEASE_END", new List<Tuple<string, string>> { Tuple.Create("PREPAID_BACK", "745600|10.00") });
            Assert.Same(DroidDevice.Screen, host.Finished.Last());
            Assert.Equal(Result.Ok, DroidDevice.Screen.ResultCode);
            Assert.Equal("com.ellafen.prepaidmini", DroidDevice.Screen.ResultData.Action);
            Assert.Equal("RELEASE_END", DroidDevice.Screen.ResultData.GetStringExtra("ACTION"));
            Assert.Equal("745600|10.00", DroidDevice.Screen.ResultData.GetStringExtra("PREPAID_BACK"));

            // A null list gives an intent whose only extra is ACTION, so the earlier PREPAID_BACK
            // extra does not carry over.
            results.SendIntentMultipleResults("START_END", null);
            Assert.Equal(new[] { "ACTION" }, DroidDevice.Screen.ResultData.Extras.KeySet());
            Assert.Equal("START_END", DroidDevice.Screen.ResultData.GetStringExtra("ACTION"));
        }

        [Fact]
        public void AnOrderSentToTheRegisterOpensItThere()
        {
            var results = new IntentResult_Android();
            // Adding the action makes the host handle it, so starting the register's activity
            // succeeds.
            host.Handled.Add(Intents.ACTION_START_REGISTER);
            var count = host.StartedActivities.Count;
            DroidDevice.CloseOpenOrder();

            // The price 10.50 becomes 1050, and the ticket T745600 becomes the line code
            // "#PPMini#T745600".
            results.SendOrderToClover("Top-up 10", 10.50m, new CommandResponse { Ticket = "T745600" });

            // The activity starts asynchronously, so the test waits up to ten seconds for a new
            // entry.
            Assert.True(DroidDevice.Until(() => host.StartedActivities.Count > count));
            var orderId = host.LastStarted.GetStringExtra(Intents.EXTRA_ORDER_ID);
            Assert.Equal(Intents.ACTION_START_REGISTER, host.LastStarted.Action);
            var item = Assert.Single(Register.Current.Find(orderId).LineItems);
            Assert.Equal(("#PPMini#T745600", 1050L), (item.Code, item.Price));

            // The prepaid lines are only given for a paid order.
            Assert.Null(results.GetPrepaidLineItems(orderId).Result);
            // Paying the full 1050 makes the prepaid lines available.
            Register.Current.Pay(orderId, 1050);
            Assert.Equal(new[] { "#PPMini#T745600|Top-up 10" }, results.GetPrepaidLineItems(orderId).Result);
        }

        [Fact]
        public void RegisterOrdersStartOnlyWhereARegisterTakesThem()
        {
            DroidDevice.CloseOpenOrder();
            var clover = new Clovery(AppContext);
            // Each 5.00 price becomes 500, so the later payment of 1000 covers exactly the two
            // items in the first order.
            var first = clover.PlaceProductInOrder(new OrderProduct { ProductName = "PIN 5", ProductCode = "#PPMini#A", Price = 5m });
            // An order without payments takes the next product; a paid one does not.
            Assert.Equal(first, clover.PlaceProductInOrder(new OrderProduct { ProductName = "PIN 5", ProductCode = "#PPMini#B", Price = 5m }));
            Register.Current.Pay(first, 1000);
            Assert.NotEqual(first, clover.PlaceProductInOrder(new OrderProduct { ProductName = "PIN 5", ProductCode = "#PPMini#C", Price = 5m }));

            // With no handler for manual pay, the manual pay and the null register order both
            // leave the started activities unchanged.
            host.Handled.Remove(Intents.ACTION_MANUAL_PAY);
            var count = host.StartedActivities.Count;
            new IntentResult_Android().StartManualPay(12.345m);
            new IntentResult_Android().StartRegisterOrder(null);
            Assert.Equal(count, host.StartedActivities.Count);

            host.Handled.Add(Intents.ACTION_MANUAL_PAY);
            new IntentResult_Android().StartManualPay(12.345m);
            var pay = host.StartedActivities.Last();
            // 12.345 arrives as 1234 in the amount extra, sent with the manual-pay request code.
            Assert.Equal((IntentResult_Android.MANUAL_PAY_CLOVER_REQUEST_CODE, 1234L), (pay.RequestCode, pay.Intent.GetLongExtra(Intents.EXTRA_AMOUNT, 0)));
        }

        [Fact]
        public void MerchantInfoServiceTellsTheAppWhetherTheRegisterIsFree()
        {
            // The receiver is registered for the broadcast the service sends, and its handling is
            // what sets IsCloverTerminal.
            var receiver = new CloverMerchantInfoBradcastReceiver();
            var filter = new IntentFilter(MerchantInfoService.ACTION_IS_CLOVER_FREE);
            LocalBroadcastManager.GetInstance(DroidDevice.Screen).RegisterReceiver(receiver, filter);
            // The merchant is on a terminal plan, so the answer below turns on the manufacturer
            // alone; the flag is reset in finally.
            Register.Current.Merchant.IsTerminalPlan = true;
            try
            {
                Build.Manufacturer = "Clover";
                MerchantInfoService.StartService(AppContext, MerchantInfoService.ACTION_IS_CLOVER_FREE);
                // StartService only records the intent, and Run then makes the service and handles
                // it.
                DroidDevice.Run(host.StartedServices.Last());
                Assert.True(IxvoLor.App.Initializer.IsCloverTerminal);

                // Off the register the answer is no, whatever the merchant's plan.
                Build.Manufacturer = "unknown";
                MerchantInfoService.StartService(AppContext, MerchantInfoService.ACTION_IS_CLOVER_FREE);
                DroidDevice.Run(host.StartedServices.Last());
                Assert.False(IxvoLor.App.Initializer.IsCloverTerminal);
            }
            finally
            {
                LocalBroadcastManager.GetInstance(DroidDevice.Screen).UnregisterReceiver(receiver);
                Register.Current.Merchant.IsTerminalPlan = false;
            }
        }

        [Fact]
        public void TheRegistersMerchantIsSavedAsALeadWithItsAddress()
        {
            var receiver = new CloverMerchantInfoBradcastReceiver();
            var filter = new IntentFilter(MerchantInfoService.ACTION_SAVE_CLOVER_LEAD);
            LocalBroadcastManager.GetInstance(DroidDevice.Screen).RegisterReceiver(receiver, filter);
            // The flag is reset first, so the wait below sees the value set by this run.
            IxvoLor.App.Initializer.Preferences.Put(Preference.IsAddedAsLead, false);
            try
            {
                MerchantInfoService.StartService(AppContext, MerchantInfoService.ACTION_SAVE_CLOVER_LEAD);
                DroidDevice.Run(host.StartedServices.Last());

                // The broadcast comes only after the server took the lead.
                Assert.True(DroidDevice.Until(() => IxvoLor.App.Initializer.Preferences.Get(Preference.IsAddedAsLead, false)));
                // The server keeps its state as JSON in the home folder, and the last lead is the
                // one just saved.
                var state = Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(Path.Combine(DroidDevice.Home, "server", "state.json")));
                var lead = state["Leads"].Last;
                Assert.Equal(("Corner Market", "12 main st", "springfield", "il", "62701"),
                    ((string)lead["BusinessName"], (string)lead["Address"], (string)lead["City"], (string)lead["State"], (string)lead["Zip"]));
            }
            finally
            {
                LocalBroadcastManager.GetInstance(DroidDevice.Screen).UnregisterReceiver(receiver);
            }
        }

        [Fact]
        public void APaidRegisterOrderWithPrepaidLinesOpensTheApp()
        {
            DroidDevice.CloseOpenOrder();
            var clover = new Clovery(AppContext);
            // This order is paid in full before the next product, so Soda opens an order of its
            // own.
            var prepaid = clover.PlaceProductInOrder(new OrderProduct { ProductName = "Top-up 20", ProductCode = "#PPMini#T1", Price = 20m });
            Register.Current.Pay(prepaid, 2000);
            var other = clover.PlaceProductInOrder(new OrderProduct { ProductName = "Soda", ProductCode = "SODA", Price = 2m });

            // The order with a "#PPMini#" line opens MainActivity with action CLOVER and its id;
            // the Soda order starts nothing.
            Paid(prepaid);
            var started = host.LastStarted;
            Assert.Equal(typeof(MainActivity), started.Component.Type);
            Assert.Equal(("CLOVER", prepaid), (started.Action, started.GetStringExtra("PREPAID_ORDER_ID")));
            Assert.Equal(ActivityFlags.NewTask | ActivityFlags.ExcludeFromRecents, started.Flags);

            var count = host.StartedActivities.Count;
            Paid(other);
            Assert.Equal(count, host.StartedActivities.Count);
        }

        void Paid(string orderId)
        {
            // The payment broadcast names the order; the receiver starts a service, which Paid
            // then runs.
            var broadcast = new Intent(Intents.ACTION_PAYMENT_PROCESSED);
            broadcast.PutExtra(Intents.EXTRA_CLOVER_ORDER_ID, orderId);
            new MainBroadcastReceiver().OnReceive(AppContext, broadcast);
            DroidDevice.Run(host.StartedServices.Last());
        }

        [Fact]
        public void SQLiteAndroidOpensTheDatabaseInTheHomeFolder()
        {
            // Connections from two separate instances share one file, so a row written through one
            // is read through the other.
            using (var first = new SQLite_Android().GetConnection())
            using (var second = new SQLite_Android().GetConnection())
            {
                // The file is Database.DatabaseName under Documents in the home folder.
                Assert.Equal(Path.Combine(DroidDevice.Home, "Documents", Database.DatabaseName), first.DatabasePath);
                first.Execute("CREATE TABLE IF NOT EXISTS Probe (Id INTEGER)");
                first.Execute("INSERT INTO Probe (Id) VALUES (?)", 7);
                Assert.Equal(7, second.ExecuteScalar<int>("SELECT Id FROM Probe"));
            }
        }

        [Fact]
        public void DocumentsSeedTheImagesAndFlagsOnce()
        {
            var documents = new Documents_Android();
            // Getting the images path seeds the logo as 000000.png, along with PROMOTIONS.png.
            var images = documents.GetImagesPath();
            var logo = Path.Combine(images, "000000.png");
            Assert.Equal(File.ReadAllBytes(Path.Combine(System.AppContext.BaseDirectory, "Resources/drawable/logo.png")), File.ReadAllBytes(logo));
            Assert.True(File.Exists(Path.Combine(images, "PROMOTIONS.png")));
            // Overwriting the logo and asking for the path again shows that seeding does not
            // replace an existing file.
            File.WriteAllText(logo, "kept");
            documents.GetImagesPath();
            Assert.Equal("kept", File.ReadAllText(logo));

            Assert.True(documents.CreateFlagsFolder());
            // The flags folder holds 257 files after extraction.
            Assert.Equal(257, Directory.GetFiles(documents.GetFlagsFolder()).Length);
            // A full folder is not extracted again (extracting over it would fail).
            Assert.True(documents.CreateFlagsFolder());
        }

        [Fact]
        public void ThePackageManagerAnswersForTheAppOnly()
        {
            var device = new DeviceIdentifier_Android();
            // Identifier and version are the app's own; another package, such as the register's,
            // counts as not installed.
            Assert.Equal("com.ellafen.prepaidmini", device.GetApplicationIdentifier());
            Assert.Equal("1.0", device.GetApplicationVersion());
            Assert.True(new AppManager_Android().IsPackageInstalled("com.ellafen.prepaidmini"));
            Assert.False(new AppManager_Android().IsPackageInstalled("com.clover.register"));
        }
    }
}
