/*
 * Exercises ProductLoadDetail, the entry state behind the purchase page, through the commands its
 * keyboard and amount buttons fire. Every test builds a detail for product 2001 offering
 * "$5.00|10|20". The tests vary the extra details, the dial code and whether a phone number is
 * asked. Type sends one AddCharCommand per character, so input goes through the same path as key
 * presses. The assertions pin down how MainStepsSet, FullPhone, Phone, the active field and the
 * selected amount follow from that input.
 */
using IxvoLor;
using Xunit;

namespace IxvoLor.Tests.App
{
    /// <summary>
    /// What the purchase page's keyboards and amount buttons enter into the product being sold,
    /// and when it is complete enough to place the order.
    /// </summary>
    [Collection(AppHostCollection.Name)]
    public class ProductsLoadDetailTests
    {
        /// <summary>
        /// The denominations string mixes a currency-formatted entry with plain numbers;
        /// OnlyAnOfferedAmountCanBeSelected expects it parsed as 5, 10 and 20.
        /// </summary>
        static ProductLoadDetail Detail(string extraDetails = null, string dialCode = null, bool askPhone = true) =>
            new ProductLoadDetail(new Product { Code = "2001", DenominationsList = "$5.00|10|20", ExtraDetails = extraDetails, DialCode = dialCode, AskPhoneNumber = askPhone });

        static void Type(ProductLoadDetail detail, string text)
        {
            foreach (var c in text)
            {
                // Each character goes in as a one-character string, as a single key press would
                // send it.
                detail.AddCharCommand.Execute(c.ToString());
            }
        }

        [Fact]
        public void AnInternationalTopUpIsEnteredAndReadyToOrder()
        {
            var detail = Detail(dialCode: "52");
            // Before anything is typed, FullPhone is empty rather than the dial code alone.
            Assert.Equal("", detail.FullPhone);
            Type(detail, "5512345678");
            detail.SelectDenominationCommand.Execute(20m);

            Assert.True(detail.MainStepsSet);
            Assert.Equal(20m, detail.SelectedAmount);
            // FullPhone puts the dial code 52 in front of the typed 5512345678, while Phone keeps
            // only what was typed.
            Assert.Equal("525512345678", detail.FullPhone);
            Assert.Equal("5512345678", detail.Phone);
        }

        [Fact]
        public void OnlyAnOfferedAmountCanBeSelected()
        {
            var detail = Detail();
            Assert.Equal(new[] { 5m, 10m, 20m }, detail.Denominations);

            // The command also accepts a string, so "10" selects 10. The 7 that follows is not
            // among 5, 10 and 20, so the selection stays at 10.
            detail.SelectDenominationCommand.Execute("10");
            detail.SelectDenominationCommand.Execute(7m);

            Assert.Equal(10m, detail.SelectedAmount);
        }

        [Fact]
        public void TheAccountMustBeFilledAndAcceptedWhenThePhoneIsAsked()
        {
            var detail = Detail();
            Assert.False(detail.MainStepsSet);

            var rejected = Detail();
            // The handler gets the detail and the field being checked. With seven characters as
            // the threshold, "123" fails and "1234567" passes.
            rejected.IsFieldValidHandler = (d, field) => d.Phone.Length >= 7;
            Type(rejected, "123");
            Assert.False(rejected.MainStepsSet);
            Type(rejected, "4567");
            Assert.True(rejected.MainStepsSet);

            // When no phone number is asked, the steps count as set with nothing entered.
            Assert.True(Detail(askPhone: false).MainStepsSet);
        }

        [Fact]
        public void AMailAccountIsSentAsTypedWithoutTheDialCode()
        {
            // With the Nauta extra detail the account is a mail address, so the country code is
            // hidden and the dial code 53 is not put in front of it.
            var detail = Detail(extraDetails: ExtraDetail.Nauta, dialCode: "53");
            Type(detail, "ana@nauta.com.cu");

            Assert.False(detail.CountryCodeVisible);
            Assert.Equal("ana@nauta.com.cu", detail.FullPhone);
        }

        [Fact]
        public void APinProductMovesToThePinAfterTheAmountAndNeedsIt()
        {
            var detail = Detail(extraDetails: ExtraDetail.AccountPinRequired);
            Type(detail, "3055550100");
            detail.SelectDenominationCommand.Execute(10m);

            // Choosing the amount moves the keyboard to the PIN field, so the next characters
            // typed go to AccountPin and Phone keeps its value.
            Assert.Equal(ProductLoadDetail.FieldName.AccountPin, detail.ActiveField);
            Assert.False(detail.MainStepsSet);
            Type(detail, "4321");
            Assert.Equal("4321", detail.AccountPin);
            Assert.Equal("3055550100", detail.Phone);
            Assert.True(detail.MainStepsSet);
        }

        [Fact]
        public void ARejectedAccountKeepsTheKeyboardOnIt()
        {
            var detail = Detail(extraDetails: ExtraDetail.AccountPinRequired);
            // Every field except Account is valid. The keyboard can therefore not leave Account
            // for the PIN, either after the amount is chosen or when the PIN field is chosen
            // directly.
            detail.IsFieldValidHandler = (d, field) => field != ProductLoadDetail.FieldName.Account;
            Type(detail, "305");

            detail.SelectDenominationCommand.Execute(10m);
            detail.SelectFieldCommand.Execute("AccountPin");

            Assert.Equal(ProductLoadDetail.FieldName.Account, detail.ActiveField);
            Type(detail, "1");
            // The "1" typed after both attempts still lands in the phone number, which shows the
            // focus stayed on Account.
            Assert.Equal("3051", detail.Phone);
        }

        [Fact]
        public void DeleteRemovesOneCharacterAndClearEmptiesTheField()
        {
            var detail = Detail();
            Type(detail, "3055");
            detail.DeleteCharCommand.Execute("DEL");
            Assert.Equal("305", detail.Phone);

            // "CLR" empties the field, and a "DEL" on the empty field leaves it empty.
            detail.DeleteCharCommand.Execute("CLR");
            detail.DeleteCharCommand.Execute("DEL");
            Assert.Equal("", detail.Phone);
        }
    }
}
