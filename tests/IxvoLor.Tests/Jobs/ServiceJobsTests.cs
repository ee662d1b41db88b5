using System.Collections.Generic;
using System.IO;
using System.Linq;
using IxvoLor.Tests.DeviceHost;
using IxvoLor.Tests.Pages;
using Xamarin.Forms;
using Xunit;

namespace IxvoLor.Tests.Jobs
{
    using App = IxvoLor.App;

    public class ServiceJobsTests : PageTests
    {
        /// <summary>
        /// A transponder looked up on its keypad is replenished with the chosen amount
        /// plus the product's fee; documents looked up by number and plate are all paid with one
        /// fee per document. The order page asks what the toll page showed.
        /// </summary>
        [Fact]
        public void TollsAreOrderedAtTheAmountAndFeeTheirPageShows() => PageHost.Run(app =>
        {
            try
            {
                OrderTolls();
            }
            finally
            {
                ForgetInquiry();
            }
        });

        static void OrderTolls()
        {
            var db = App.Initializer.Database;
            var replenish = new ReplenishPage(db, App.Initializer.TimeoutTimer, db.GetProductByCode("305001"));
            PageHost.Open(replenish);
            Keys(replenish, "1234567890", "Next", "1234567890", "Next");
            PageHost.Shows(replenish, "$12.40");
            Keys(replenish, "$20.00", "Replenish");
            Assert.Equal(21.50m, Assert.IsType<PlaceOrderPage>(Application.Current.MainPage).AmountWithTax);

            var documents = new PayDocumentPage(db, App.Initializer.TimeoutTimer, db.GetProductByCode("305002"));
            PageHost.Open(documents);
            Keys(documents, "1+*", "1000001", "Next", "1000001", "Next", "Abc.", "ABC", "1+*", "123", "Get Documents");
            PageHost.Shows(documents, "Select an Option to Pay");
            Keys(documents, "Pay ALL (2) Pending Documents", "PAY");
            Assert.Equal(43.25m, Assert.IsType<PlaceOrderPage>(Application.Current.MainPage).AmountWithTax);
        }

        /// <summary>
        /// The plans found for a phone and ZIP are listed, and the plan chosen is sold to that
        /// phone without typing it again.
        /// </summary>
        [Fact]
        public void APlanFoundByPhoneAndZipIsSoldToThatPhone() => PageHost.Run(app =>
        {
            try
            {
                var inquiry = new PlansInquiryPage(App.Initializer.Database, App.Initializer.TimeoutTimer);
                PageHost.Open(inquiry);
                Keys(inquiry, "3055551234", "Next", "3055551234", "Next", "33101", "Go to Plans");
                PageHost.RunUntil(() => Application.Current.MainPage is ProductSelectPage);
                var plans = (ProductSelectPage)Application.Current.MainPage;
                Assert.Equal(new[] { "307001", "307002", "307003" }, ((ProductsCollection)plans.BindingContext).Products.Cast<Product>().Select(p => p.Code));

                plans.SelectItem(App.Initializer.Database.GetProductByCode("307002"));
                var purchase = Application.Current.MainPage;
                PageHost.Open(purchase);
                Keys(purchase, "$15.00", "CONTINUE");
                var order = Assert.IsType<PlaceOrderPage>(Application.Current.MainPage);
                Assert.Equal("3055551234", order.Account);
                Assert.Equal(15m, order.AmountWithTax);
            }
            finally
            {
                ForgetInquiry();
            }
        });

        /// <summary>What the order page's YES or CANCEL does with the inquiry an order was placed from.</summary>
        static void ForgetInquiry()
        {
            App.Initializer.InquiryReferenceNumber = App.Initializer.PlansZipCode = App.Initializer.PlansPhone = "";
        }

        /// <summary>Presses the buttons with these texts, or else the keys that spell them.</summary>
        static void Keys(Page page, params string[] presses)
        {
            foreach (var press in presses)
            {
                var buttons = PageHost.Buttons(page).Where(b => b.IsEnabled).ToList();
                var button = buttons.FirstOrDefault(b => b.Text?.Trim() == press) ?? buttons.FirstOrDefault(b => b.Text?.StartsWith(press) == true);
                if (button != null)
                {
                    button.SendClicked();
                    PageHost.Settle();
                    continue;
                }
                foreach (var key in press)
                {
                    var found = buttons.FirstOrDefault(b => b.Text == key.ToString());
                    Assert.True(found != null, "no key " + key);
                    found.SendClicked();
                }
            }
        }
    }

    /// <summary>
    /// Through the device program: a bill paid on a plain device, its slip sent
    /// to the customer by text message; a SIM activated on the register with the customer's number
    /// ported from the carrier picked, paid there, and its receipt e-mailed.
    /// </summary>
    public class ServiceDeviceTests : IClassFixture<StartedDevice>
    {
        readonly StartedDevice device;

        public ServiceDeviceTests(StartedDevice device)
        {
            this.device = device;
        }

        [Fact]
        public void ABillAndASimAreSoldAndTheirSlipsSentToTheCustomer()
        {
            var outbox = Path.Combine(device.Data, "server", "outbox.jsonl");
            var bill = device.Run("", "tap 3\ntap 3\npick 3\ntype 2 1234567890\ntap 5\ntype 5 1234567890\ntap 7\ntype 6 4550\ntap 9\ntap 13\ntap 8\n"
                + "tap 3\ntype 2 3055551234\ntap 5\nquit");
            Assert.Contains("$49.49", bill);
            Assert.Contains("\"To\":\"13055551234\"", File.ReadAllText(outbox));

            var sim = device.Run("--register terminal", "tap 8\ntap 2\npick 4\ntype 7 123456789\ntap 13\ntype 7 123456789\ntap 13\n"
                + "type 7 JOE\ntap 43\ntype 7 @\ntap 43\ntype 7 MAIL\ntap 43\ntype 7 .\ntap 43\ntype 7 COM\ntap 13\ntype 7 3055551234\ntap 13\ntype 7 33101\ntap 13\n"
                + "answer ok\ntap 46\ntype 7 ANA\ntap 16\ntype 7 DIAZ\ntap 16\ntype 7 3055559876\ntap 16\npick 14 1\ntap 16\ntype 7 ACCT\ntap 16\ntype 7 PASS\ntap 16\ntype 7 PASS\ntap 16\n"
                + "tap 21\ntap 8\nanswer ok\ntap 3\ntap 35\ntype 2 JOE\ntap 36\ntype 2 @\ntap 36\ntype 2 MAIL\ntap 36\ntype 2 .\ntap 36\ntype 2 COM\ntap 5\nquit");
            Assert.Contains("Your order has been successfully completed.", sim);
            Assert.Contains("\"To\":\"JOE@MAIL.COM\"", File.ReadAllText(outbox));
            Assert.Contains("PHONE NUMBER: 3055559876", File.ReadAllText(outbox));
        }
    }
}
