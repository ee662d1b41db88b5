/*
 * Checks the totals PlaceOrderPage works out. Each test sets App.Initializer.CurrentProduct and
 * opens the confirmation through Confirm with a chosen tax rate and tax switch. It then reads the
 * fee and tax written into the request or SIM order, and the page's AmountWithTax.
 */
using Xunit;

namespace IxvoLor.Tests.Pages
{
    using App = IxvoLor.App;

    /// <summary>
    /// What the order confirmation asks the customer to pay: the amount, the product's fee (a
    /// percentage of the amount when its FeeType is 0) and the merchant's sales tax when it is
    /// applied.
    /// </summary>
    public class PlaceOrderPageTests : PageTests
    {
        /// <summary>
        /// Opens the confirmation with the merchant's tax settings given, and puts the app's back.
        /// </summary>
        static PlaceOrderPage Confirm(object sender, AddOrderRequest request, decimal taxRate, bool applyTax)
        {
            var merchant = App.Initializer.Merchant;
            // Saves the merchant's rate and the app's apply-tax setting so they are put back
            // whatever the constructor does.
            var (rate, apply) = (merchant.Tax, App.Initializer.ApplyTaxRate);
            try
            {
                merchant.Tax = taxRate;
                App.Initializer.Preferences.Put(Preference.ApplySalesTax, applyTax);
                // The finally runs once the constructor returns, so the page must fix its figures
                // while it is being built; by the time the test asserts, the app's own settings
                // are back.
                return new PlaceOrderPage(sender, request);
            }
            finally
            {
                merchant.Tax = rate;
                App.Initializer.Preferences.Put(Preference.ApplySalesTax, apply);
            }
        }

        /// <summary>
        /// FeeType 0 takes 3% of 20, which is 0.60. The 7% tax is on the amount alone, 1.40 rather
        /// than 7% of 20.60, and 20 + 0.60 + 1.40 gives 22.00.
        /// </summary>
        [Fact]
        public void APercentageFeeAndTheSalesTaxAreAddedToTheAmount() => PageHost.Run(app =>
        {
            var request = new AddOrderRequest { Amount = 20m, PhoneNumber = "3055550100" };
            App.Initializer.CurrentProduct = new ProductLoadDetail(new Product { ID = 7, Name = "Top-up", Fee = 3m, FeeType = 0 });
            var page = Confirm(null, request, 7m, true);

            Assert.Equal(0.60m, request.Fee);
            Assert.Equal(1.40m, request.Tax);
            Assert.Equal(22.00m, page.AmountWithTax);
            Assert.Equal("Top-up", page.ProductName);
        });

        /// <summary>
        /// FeeType 1 adds 1.50 as it is; with the switch off the tax stays 0 though the rate is 7,
        /// giving 21.50.
        /// </summary>
        [Fact]
        public void AFixedFeeIsAddedAsItIsAndNoTaxUnlessItIsApplied() => PageHost.Run(app =>
        {
            var request = new AddOrderRequest { Amount = 20m };
            App.Initializer.CurrentProduct = new ProductLoadDetail(new Product { ID = 7, Fee = 1.50m, FeeType = 1 });
            var page = Confirm(null, request, 7m, false);

            Assert.Equal(1.50m, request.Fee);
            Assert.Equal(0m, request.Tax);
            Assert.Equal(21.50m, page.AmountWithTax);
        });

        /// <summary>
        /// With product ID 0 and a sender given, the request's own fee of 2 is kept over the
        /// product's 9 and no tax is taken though tax is on. The total is 40 + 2 = 42, and the
        /// account is shown trimmed of its spaces.
        /// </summary>
        [Fact]
        public void AnOrderForNoStoredProductKeepsItsOwnFeeAndTakesNoTax() => PageHost.Run(app =>
        {
            var request = new AddOrderRequest { Amount = 40m, Fee = 2m, AccountNumber = " 0042 " };
            App.Initializer.CurrentProduct = new ProductLoadDetail(new Product { ID = 0, Fee = 9m, FeeType = 1 });
            var page = Confirm(SunPassType.Replenishment, request, 7m, true);

            Assert.Equal(2m, request.Fee);
            Assert.Equal(0m, request.Tax);
            Assert.Equal(42m, page.AmountWithTax);
            Assert.Equal("0042", page.Account);
        });

        [Fact]
        public void ASimActivationIsChargedTheSelectedAmountWithFeeAndTax() => PageHost.Run(app =>
        {
            var sim = new SimActivationOrder { EZCodeNumber = "EZ77" };
            App.Initializer.CurrentProduct = new ProductLoadDetail(new Product { ID = 9, Fee = 2m, FeeType = 1, DenominationsList = "30" });
            // The SIM order carries no amount, so selecting the 30 denomination is what gives the
            // charge its amount.
            App.Initializer.CurrentProduct.SelectDenominationCommand.Execute(30m);

            var page = Confirm(sim, null, 10m, true);

            // 10% of the selected 30 is 3, and 30 + the fixed fee of 2 + 3 gives 35; the account
            // shown is the EZ code.
            Assert.Equal(3m, sim.Tax);
            Assert.Equal(35m, page.AmountWithTax);
            Assert.Equal("EZ77", page.Account);
        });
    }
}
