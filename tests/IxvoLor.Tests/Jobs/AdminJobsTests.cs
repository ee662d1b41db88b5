using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Devices;
using IxvoLor.Tests.DeviceHost;
using IxvoLor.Tests.Pages;
using Xamarin.Forms;
using Xamarin.Forms.Internals;
using Xunit;

namespace IxvoLor.Tests.Jobs
{
    using App = IxvoLor.App;

    public class AdminJobsTests : PageTests
    {
        /// <summary>
        /// The merchant password on the home page's Administration opens the settings as
        /// administrator; the information shows the postpaid billing with its invoices, and a
        /// start date picked three weeks back lists the invoice of that range.
        /// </summary>
        [Fact]
        public void TheMerchantPasswordOpensAdministrationWithBillingAndInvoices() => PageHost.Run(app =>
        {
            PageHost.Open(new HomePage());
            PageHost.Press(Application.Current.MainPage, "Administration");
            PageHost.Settle();
            var authorization = Application.Current.MainPage.Navigation.ModalStack.Last();
            foreach (var key in "7410")
            {
                PageHost.Press(authorization, key.ToString());
            }
            PageHost.Press(authorization, "CONTINUE");
            PageHost.RunUntil(() => Application.Current.MainPage is SettingsPage);
            Assert.Null(((SettingsPage)Application.Current.MainPage).CashierNumber);

            PageHost.Press(Application.Current.MainPage, "Information");
            PageHost.Shows(Application.Current.MainPage, "$5,000.00");
            PageHost.Press(Application.Current.MainPage, "Invoices");
            var invoices = (MerchantInvoicesPage)Application.Current.MainPage;
            PageHost.Settle();
            PageHost.RunUntil(() => !invoices.FindByName<ActivityIndicator>("ivoicesLoading").IsRunning);
            Assert.DoesNotContain("# 50121", PageHost.Open(invoices));
            var start = invoices.FindByName<Label>("startDate");
            start.GestureRecognizers.OfType<TapGestureRecognizer>().Single().SendTapped(start);
            invoices.FindByName<DatePicker>("datePicker").Date = DateTime.Today.AddDays(-21);
            PageHost.Shows(invoices, "# 50121");
            // Picking the end keeps the start.
            var end = invoices.FindByName<Label>("endDate");
            end.GestureRecognizers.OfType<TapGestureRecognizer>().Single().SendTapped(end);
            invoices.FindByName<DatePicker>("datePicker").Date = DateTime.Today.AddDays(-14);
            Assert.Equal((DateTime.Today.AddDays(-21), DateTime.Today.AddDays(-14)), (invoices.StartDate, invoices.EndDate));
        });

        /// <summary>
        /// Today's sales report from the web services, printed on the register's printer.
        /// </summary>
        [Fact]
        public void TodaysSalesReportPrintsOnTheNativePrinter() => PageHost.Run(app =>
        {
            var reports = new ReportsPage("");
            PageHost.Open(reports);
            PageHost.Press(reports, "Today");
            PageHost.RunUntil(() => reports.FindByName<Label>("labelReport").Text?.Length > 0);
            var before = PaperLog.Read("cprinter").Length;
            PageHost.Press(reports, "Print");
            PageHost.Settle();
            Assert.StartsWith("SALES REPORT\nCORNER MARKET\nMID: 834  TID: 10076116", PaperLog.Read("cprinter").Substring(before));
        });

        /// <summary>
        /// A cashier added on the keypads logs in to a cashier's administration; once
        /// removed, the number is refused as a cashier.
        /// </summary>
        [Fact]
        public void AnAddedCashierIsKnownUntilRemoved() => PageHost.Run(app =>
        {
            MessagingCenter.Subscribe<Page, AlertArguments>(this, Page.AlertSignalName, (page, args) => args.SetResult(true));
            try
            {
                var cashiers = new CashiersPage(App.Initializer.Database) { IsPlatformEnabled = true };
                PageHost.Open(cashiers);
                foreach (var key in "4321")
                {
                    PageHost.Press(cashiers, key.ToString());
                }
                PageHost.Press(cashiers, " Next ");
                // A delete on the still empty name leaves no space in front of it.
                foreach (var key in new[] { "DEL", "A", "N", "A" })
                {
                    PageHost.Press(cashiers, key);
                }
                PageHost.Press(cashiers, " Add Cashier ");
                PageHost.Settle();
                Assert.Equal("ANA", App.Initializer.Database.GetCashier("4321")?.Name);

                PageHost.Press(cashiers, "Remove");
                PageHost.Settle();
                Assert.Null(App.Initializer.Database.GetCashier("4321"));
            }
            finally
            {
                MessagingCenter.Unsubscribe<Page, AlertArguments>(this, Page.AlertSignalName);
            }
        });

        /// <summary>
        /// With sales tax applied, the tax button opens the rate keypad, and Done stores
        /// the new rate on the merchant, shown back on the settings.
        /// </summary>
        [Fact]
        public void TheTaxRateKeypadStoresTheMerchantsRate() => PageHost.Run(app =>
        {
            var merchant = App.Initializer.Merchant;
            var tax = merchant.Tax;
            try
            {
                var settings = new AdditionalSettings();
                PageHost.Open(settings);
                settings.ApplySalesTax = true;
                Assert.True(App.Initializer.ApplyTaxRate);
                PageHost.Press(settings, tax.ToString("n2") + " %");
                var keypad = Application.Current.MainPage;
                Assert.IsType<FeesAndTaxesConfigPage>(keypad);
                foreach (var key in new[] { "CLR", "8", "2", "5" })
                {
                    PageHost.Press(keypad, key);
                }
                PageHost.Press(keypad, "Done");
                PageHost.Settle();

                Assert.Equal(8.25m, App.Initializer.Database.GetMerchantDetails().Tax);
                Assert.Contains("8.25 %", PageHost.Open(Application.Current.MainPage));
            }
            finally
            {
                merchant.Tax = tax;
                App.Initializer.Database.SaveMerchantDetails(merchant);
                App.Initializer.Preferences.Put(Preference.ApplySalesTax, false);
            }
        });

    }

    /// <summary>
    /// On the register, through the device program: pending orders removed or paid
    /// on the register and released, one or several at once, and a sale paid on the register's
    /// own order screen, released by its payment-processed broadcast.
    /// </summary>
    public class RegisterReleaseTests : IClassFixture<StartedDevice>
    {
        readonly StartedDevice device;

        public RegisterReleaseTests(StartedDevice device)
        {
            this.device = device;
        }

        string[] Receipts()
        {
            var paper = Path.Combine(device.Data, "paper", "register.txt");
            return File.Exists(paper) ? File.ReadAllLines(paper) : new string[0];
        }

        // From the home page's Wireless Top-Up tile, line 8 on a register terminal (its shopping cart above), else 7.
        static string Sale(int tile) => "tap " + tile + "\npick 3\ntype 3 3055551234\ntap 6\ntap 11\ntap 8\n";

        [Fact]
        public void PendingOrdersAreRemovedOrPaidAndReleasedOnTheRegister()
        {
            // Two sales left unpaid at the register; the first is removed, the other paid and released.
            var screen = device.Run("--register terminal",
                Sale(8) + "answer cancel\ntap 3\n" + Sale(8) + "answer cancel\ntap 3\ntap 5\ntap 5\npick 4\ntap 9\ntap 12\nanswer ok\npaper register\nquit");
            Assert.Contains("  2. Shopping Cart", screen);
            var pending = screen.Substring(screen.LastIndexOf("> tap 5", StringComparison.Ordinal));
            Assert.Single(pending.Substring(0, pending.IndexOf("> pick 4", StringComparison.Ordinal)).Split('\n'), l => l.Contains("[item] ATT PREPAID REFILL"));
            Assert.Contains("Your order has been successfully completed.", screen);
            Assert.Single(Receipts(), l => l.StartsWith("ORDER: "));

            // Two orders selected together and paid at once are both released.
            device.Run("--reset --register terminal", Sale(8) + "answer cancel\ntap 3\n" + Sale(8) + "answer cancel\ntap 3\ntap 5\ntap 3\ntap 3\ntap 11\ntap 13\nanswer ok\nquit");
            Assert.Equal(2, Receipts().Count(l => l.StartsWith("ORDER: ")));

            // On a till, the register's payment of its order releases the prepaid item.
            screen = device.Run("--reset --register till", Sale(7) + "answer ok\nshow\nquit");
            Assert.True(Receipts().Count(l => l.StartsWith("ORDER: ")) == 1, screen);
            Assert.DoesNotContain("Shopping Cart", screen);
        }
    }
}
