// The selling jobs run on the device stand-in as a person (or a caller app) runs them: a sale from a home tile and
// from the top-seller strip, a promotion, and the caller app's START, RELEASE, APPVERSION and APPUPDATE intents.
using System;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using IxvoLor.Tests.DeviceHost;
using Xunit;

namespace IxvoLor.Tests.Jobs
{
    public class SellingJobsTests : IClassFixture<StartedDevice>
    {
        const string Intent = "--action com.ellafen.prepaidmini --extra COMMAND=";

        readonly StartedDevice device;

        public SellingJobsTests(StartedDevice device)
        {
            this.device = device;
        }

        [Fact]
        public void ATopUpFromTheHomeTileIsOrderedAndItsSlipPrinted()
        {
            var screen = device.Run("", "tap 7\npick 3\ntype 3 3055551234\ntap 6\ntap 11\ntap 8\npaper epson\nquit");

            Assert.True(screen.Contains("Please go to the cashier to pay for your order..."), screen);
            Assert.Matches(@"Account: 13055551234\s+ATT PREPAID REFILL\s+INV: \d+", screen);
            Assert.Contains("[barcode CODE93 83000301001025", screen);
        }

        [Fact]
        public void ATopSellerOfTheHomeStripOpensItsProduct()
        {
            // The strip follows the sales, so its line is looked up first.
            var line = Regex.Match(device.Run("", "quit"), @"(\d+)\. \[image, tap\] 301002\.png").Groups[1].Value;
            var screen = device.Run("", "tap " + line + "\nquit");

            Assert.Contains("== PurchaseDetailsPage ==\n  1. T-MOBILE REFILL RTR", screen);
        }

        [Fact]
        public void ATouchedPromotionOpensItsProductOrSaysTheMerchantLacksIt()
        {
            var screen = device.Run("", "tap 15\nshow\ntap 4\nback\ntap 2\nquit");

            Assert.Contains("[link] TELCEL MEXICO: DOUBLE TOP-UP", screen);
            Assert.Contains("This promotion is not available on your portfolio.", screen);
            Assert.Contains("== PurchaseDetailsPage ==\n  1. VERIZON PREPAID REFILL", screen);
        }

        [Fact]
        public void ACallerStartsASaleGetsItsOrderNumberAndReleasesItForTheReceipt()
        {
            var sale = device.Run(Intent + "START --extra PRODUCT=DOMESTIC", "pick 2\ntype 3 3055551234\ntap 6\ntap 11\ntap 8\nquit");
            var order = Regex.Match(sale, @"ACTION=START_END ERROR=200 .*ITEMNAME=ATT PREPAID REFILL ITEMDETAILS=3055551234 .*TRANSACTIONID=(\d+)");
            Assert.True(order.Success, sale);

            // The release starts two seconds after the page appears: the person looks at the screen meanwhile.
            var release = device.Run(Intent + "RELEASE --extra TRANSACTIONID=" + order.Groups[1].Value, string.Concat(Enumerable.Repeat("show\n", 12)) + "quit");

            Assert.Contains("ACTION=RELEASE_END TRANSACTIONID= ERROR=200 ERRORMSG= RECEIPT=CORNER MARKET", release);
            Assert.Contains("ORDER: " + order.Groups[1].Value, release);

            // A START without a product opens the home page.
            Assert.Contains("== HomePage ==", device.Run(Intent + "START", "quit"));
        }

        [Fact]
        public void ACallerAsksForTheVersionAndForcesAnUpdateOfATerminalUpdatedToday()
        {
            var version = device.Run(Intent + "START --extra PRODUCT=APPVERSION", "quit");
            Assert.Contains("| MID: 834", version);
            Assert.Contains("| Version: 1.0", version);

            var log = Path.Combine(device.Data, "logcat.txt");
            int Downloads() => File.ReadLines(log).Count(l => l.Contains("(DomesticTopup) Download Time"));
            var before = Downloads();
            device.Run(Intent + "START --extra PRODUCT=APPUPDATE", "quit");
            Assert.True(Downloads() > before, "the update was not run");
        }
    }
}
