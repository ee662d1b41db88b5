using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using Acr.UserDialogs;
using IxvoLor;
using Xunit;

namespace IxvoLor.Tests.App
{
    /// <summary>
    /// The terminal's update and a sale's order against the web services
    /// stand-in, through App.Initializer as the app holds it.
    /// </summary>
    [Collection(AppHostCollection.Name)]
    public class InitializerTests
    {
        /// <summary>
        /// Read on every use, so each test works on whatever Initializer the app holds at that
        /// moment.
        /// </summary>
        static Initializer Initializer => IxvoLor.App.Initializer;

        /// <summary>
        /// As the app's start runs it for a caller's RELEASE intent: started by an intent, so it
        /// ends without showing the home page.
        /// </summary>
        static async Task RunUpdatersFromAnIntent(bool forceUpdate, bool showPopups)
        {
            IxvoLor.App.IntentAction = "RELEASE";
            try
            {
                await Initializer.RunUpdaters(forceUpdate, showPopups);
            }
            finally
            {
                // IntentAction is process-wide device state, so it is cleared even when the update
                // throws; otherwise later tests would also run as if started by an intent.
                IxvoLor.App.IntentAction = null;
            }
        }

        [Fact]
        public async Task RunUpdatersFillsTheTablesFromTheServerAndShowsItsProgress()
        {
            var database = Initializer.Database;
            // A biller the server does not list is stored before the update, so the assertion on
            // the four billers below also checks that the update drops it.
            database.SaveBPBillerDetails(new BPBillerDetails { ShortName = "GONEBILLER", LongName = "A biller the server dropped" });
            var dialogs = new List<Dialog>();
            // Only the update's own loading dialog is counted, so other dialogs opened during the
            // run do not break the Single check.
            Action<Dialog> opened = d => { if (d.Title == "Updating terminal...") dialogs.Add(d); };
            UserDialogs.Opened += opened;
            // Taken before the run, so it serves as the lower bound for the LastUpdate the update
            // writes.
            var started = DateTime.Now;
            try
            {
                await RunUpdatersFromAnIntent(true, true);
            }
            finally
            {
                // Unsubscribed even on failure, so dialogs that other tests open are not added to
                // this list.
                UserDialogs.Opened -= opened;
            }

            // One loading dialog while it ran, closed at the end.
            Assert.DoesNotContain(Assert.Single(dialogs), UserDialogs.Open);
            Assert.Equal(new[] { "301001", "301002", "301003", "306001", "306002" },
                database.GetReloadProducts(ProductType_Old.DomesticTopup).Select(p => p.Code).OrderBy(c => c));
            Assert.True(Initializer.TollsEnabled);
            Assert.Contains(database.GetAllGroupers(), g => g.GrouperId == 501);
            Assert.Equal(8, database.GetSalesIndexes().Count());
            Assert.NotEmpty(database.GetAllCatalogs());
            Assert.True(Initializer.BillPaymentEnabled);
            Assert.Equal(new[] { "CAPONECARD", "COMCASTBILL", "FPLELEC", "MIAWATER" }, database.GetBillers().Select(b => b.ShortName).OrderBy(s => s));
            var fpl = database.GetBillers().Single(b => b.ShortName == "FPLELEC");
            Assert.Equal(new[] { "FPL-NEXTDAY", "FPL-SAMEDAY" }, database.GetPaymentOptionsForBiller(fpl.ID).Select(o => o.ProductId));
            foreach (var image in new[] { ImagePathHelper.ProductImageName("301001"), ImagePathHelper.CarrierImageName("ATT"), ImagePathHelper.ProductGrouperImageName("501") })
                Assert.True(File.Exists(ImagePathHelper.DownloadedImagePath(image)), image);
            Assert.InRange(Initializer.Merchant.LastUpdate, started, DateTime.Now);
            // The stored LastUpdate only has to fall within one second of the one held in memory.
            Assert.Equal(Initializer.Merchant.LastUpdate, database.GetMerchantDetails().LastUpdate, TimeSpan.FromSeconds(1));
        }

        [Fact]
        public async Task ATerminalUpdatedTodayUpdatesAgainOnlyWhenAServerAskedForIt()
        {
            // With LastUpdate one minute ago and UpdateDateTime at MinValue, a run without
            // forceUpdate is expected to leave LastUpdate unchanged.
            var updated = DateTime.Now.AddMinutes(-1);
            Initializer.Merchant.LastUpdate = updated;
            Initializer.UpdateDateTime = DateTime.MinValue;

            await RunUpdatersFromAnIntent(false, false);
            Assert.Equal(updated, Initializer.Merchant.LastUpdate);

            // A reply's UpdateNeeded later than the last update and already past makes it due.
            Initializer.UpdateDateTime = updated.AddSeconds(30);
            await RunUpdatersFromAnIntent(false, false);
            Assert.True(Initializer.Merchant.LastUpdate > Initializer.UpdateDateTime);
        }

        [Fact]
        public async Task AnOrderPlacedThroughRemoteCommandIsExecutedOnceWithItsReceipt()
        {
            var merchant = Initializer.Merchant;
            var place = new RemoteCommand(new AddOrderRequest
            {
                MerchantId = merchant.MerchantId.ToString(),
                TerminalId = merchant.TerminalId.ToString(),
                SerialNumber = Initializer.DeviceIdentifier,
                SystemType = Initializer.GetSystemType(),
                ProductMainCode = "301001",
                Amount = 25,
                PhoneNumber = "3055551234",
            });
            await place.PlaceRemoteOrder();
            // The placing reply's Ticket carries the new order number, which the execute request
            // parses below.
            Assert.Equal(200, place.OrderResponse.Status);

            var execute = new ExecuteOrderRequest
            {
                OrderNumber = int.Parse(place.OrderResponse.Ticket),
                SerialNumber = Initializer.DeviceIdentifier,
                MerchantId = merchant.MerchantId,
                TerminalId = merchant.TerminalId,
                SoftwareVersion = Initializer.VersionNumber,
                UpdateDate = merchant.LastUpdate,
            };
            var release = new RemoteCommand(execute);
            await release.ExecuteRemoteOrder();
            Assert.Equal(200, release.OrderResponse.Status);
            // The receipt names the order as "ORDER: " followed by its number and a caret.
            Assert.Contains("ORDER: " + execute.OrderNumber + "^", release.OrderResponse.Ticket);

            var again = new RemoteCommand(execute);
            await again.ExecuteRemoteOrder();
            // The same ExecuteOrderRequest sent a second time must not succeed, because an order
            // is released only once.
            Assert.NotEqual(200, again.OrderResponse.Status);
        }

        [Fact]
        public async Task TheServerTurnsTheTerminalsDemoModeOnAndOff()
        {
            Assert.True(await Initializer.MerchantUpdates.ToggleMerchantDemoModeV2(EToggleDemoMode.Activate));
            // Unactivating after activating leaves demo mode off again for the other tests that
            // share the host.
            Assert.True(await Initializer.MerchantUpdates.ToggleMerchantDemoModeV2(EToggleDemoMode.Unactivate));
        }
    }
}
