/*
 * Checks when a product's purchase details count as complete. Each test builds a
 * PurchaseDetailsPage for a made-up product and takes the ProductLoadDetail it leaves as
 * App.Initializer.CurrentProduct. It then types into that detail one character at a time and reads
 * MainStepsSet.
 */
using Xunit;

namespace IxvoLor.Tests.Pages
{
    using App = IxvoLor.App;

    /// <summary>
    /// The purchase page's rules for what the clerk types: a phone of at least 7 digits, a NAUTA
    /// mail account for the mail products, the account PIN where the product asks for one.
    /// </summary>
    public class PurchaseDetailsPageTests : PageTests
    {
        static ProductLoadDetail Open(string extraDetails = null)
        {
            // The page itself is discarded; building it is what sets the current product that Open
            // returns.
            new PurchaseDetailsPage(new Product { Code = "2001", Name = "Top-up", DenominationsList = "10|20", ExtraDetails = extraDetails, AskPhoneNumber = true });
            return App.Initializer.CurrentProduct;
        }

        static void Type(ProductLoadDetail detail, string text)
        {
            foreach (var c in text)
            {
                // Each character goes through AddCharCommand on its own, so the checks run after
                // every key.
                detail.AddCharCommand.Execute(c.ToString());
            }
        }

        [Fact]
        public void ATopUpWithAPhoneAndAnAmountIsReadyToOrder() => PageHost.Run(app =>
        {
            var detail = Open();
            Type(detail, "3055550100");
            detail.SelectDenominationCommand.Execute(20m);

            Assert.True(detail.MainStepsSet);
            Assert.Equal(20m, detail.SelectedAmount);
        });

        [Fact]
        public void APhoneOfFewerThanSevenDigitsIsRefusedUnlessTheProductOnlyInquires() => PageHost.Run(app =>
        {
            var detail = Open();
            // Six digits are refused; the seventh below makes the phone long enough.
            Type(detail, "555010");
            Assert.False(detail.MainStepsSet);
            Type(detail, "0");
            Assert.True(detail.MainStepsSet);

            // With Account_Inquiry, two digits already complete the details.
            var inquiry = Open(ExtraDetail.Account_Inquiry);
            Type(inquiry, "55");
            Assert.True(inquiry.MainStepsSet);
        });

        /// <summary>
        /// Refused: an address on another domain, or one with nothing before the @. The
        /// CuballamaNauta product accepts a Nauta.Co.Cu address despite surrounding spaces and
        /// capitals.
        /// </summary>
        [Theory]
        [InlineData(ExtraDetail.Nauta, "ana@gmail.com", false)]
        [InlineData(ExtraDetail.Nauta, "@nauta.com.cu", false)]
        [InlineData(ExtraDetail.Nauta, "ana@nauta.com.cu", true)]
        [InlineData(ExtraDetail.CuballamaNauta, " Ana@Nauta.Co.Cu ", true)]
        public void AMailProductTakesOnlyANautaAccount(string extraDetails, string account, bool accepted) => PageHost.Run(app =>
        {
            var detail = Open(extraDetails);
            Type(detail, account);

            Assert.Equal(accepted, detail.MainStepsSet);
        });

        [Fact]
        public void APinProductNeedsThePin() => PageHost.Run(app =>
        {
            var detail = Open(ExtraDetail.AccountPinRequired);
            Type(detail, "3055550100");
            // Selects the PIN field so the typing that follows goes to it rather than to the
            // phone.
            detail.SelectFieldCommand.Execute("AccountPin");

            // An empty PIN is invalid and keeps the details incomplete even with a full phone.
            Assert.False(detail.IsFieldValidHandler(detail, ProductLoadDetail.FieldName.AccountPin));
            Assert.False(detail.MainStepsSet);

            Type(detail, "4321");
            Assert.True(detail.MainStepsSet);
        });
    }
}
