/*
 * Checks the serial number entry on a terminal without a device identifier. The test clears the
 * merchant's serial, opens HomePage, presses the one button in its landscape strip, then fills and
 * submits the modal SerialNumberView. It then checks where the number went, and a finally restores
 * the serial.
 */
using System.Linq;
using Xamarin.Forms;
using Xunit;

namespace IxvoLor.Tests.Pages
{
    using App = IxvoLor.App;

    public class SerialNumberTests : PageTests
    {
        /// <summary>
        /// On a terminal whose device gives no identifier, the home page offers the serial
        /// number entry; the number typed there becomes the terminal's, kept with the merchant.
        /// </summary>
        [Fact]
        public void ATerminalWithNoDeviceIdentifierGetsTheSerialNumberTyped() => PageHost.Run(app =>
        {
            var merchant = App.Initializer.Merchant;
            var serial = merchant.SerialNumber;
            // Clearing the serial puts the terminal in the state with no identifier.
            merchant.SerialNumber = "";
            try
            {
                var home = new HomePage();
                PageHost.Open(home);
                // Without a serial the strip holds only the entry button; Single fails if anything
                // else is there.
                var enter = (Button)((StackLayout)home.FindByName<ScrollView>("scrollTPLandscape").Content).Children.Single();
                ((IButtonController)enter).SendClicked();
                PageHost.Settle();

                // The entry opens as the only modal page, whose content is the SerialNumberView.
                var view = (SerialNumberView)((ContentPage)home.Navigation.ModalStack.Single()).Content;
                var fields = ((StackLayout)view.Content).Children;
                fields.OfType<Entry>().Single().Text = "SN-34001";
                ((IButtonController)fields.OfType<Button>().First()).SendClicked();
                PageHost.Settle();

                Assert.Equal("SN-34001", App.Initializer.DeviceIdentifier);
                Assert.Equal("SN-34001", App.Initializer.Database.GetMerchantDetails().SerialNumber);
                // Submitting closes the modal, and the rebuilt strip holds only images.
                Assert.Empty(home.Navigation.ModalStack);
                var strip = (StackLayout)((HomePage)Application.Current.MainPage).FindByName<ScrollView>("scrollTPLandscape").Content;
                Assert.All(strip.Children, c => Assert.IsType<TapableImage>(c));
            }
            finally
            {
                // Put back and saved so later tests in the app host see the terminal's serial as
                // before.
                merchant.SerialNumber = serial;
                App.Initializer.Database.SaveMerchantDetails(merchant);
            }
        });
    }
}
