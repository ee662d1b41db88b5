using System;
using Xamarin.Forms;

namespace IxvoLor
{
    /// <summary>
    /// Shown in a modal page while the terminal has no device identifier: the clerk types the
    /// terminal's serial number, which is kept with the merchant details, and the home page is
    /// built again with it.
    /// </summary>
    public class SerialNumberView : ContentView
    {
        private readonly Entry _serialNumber;

        public SerialNumberView()
        {
            _serialNumber = new Entry { Placeholder = Resx.AppResource.Serial_Number, Text = App.Initializer.Merchant.SerialNumber };
            var save = new Button { Text = Resx.AppResource.Accept };
            save.Clicked += OnSaveClicked;
            var cancel = new Button { Text = Resx.AppResource.CANCEL };
            cancel.Clicked += async (sender, e) => await Navigation.PopModalAsync();
            Content = new StackLayout
            {
                Padding = new Thickness(20),
                Children = { new Label { Text = Resx.AppResource.Serial_Number, FontAttributes = FontAttributes.Bold }, _serialNumber, save, cancel }
            };
        }

        private async void OnSaveClicked(object sender, EventArgs e)
        {
            var serialNumber = _serialNumber.Text?.Trim();
            if (string.IsNullOrEmpty(serialNumber))
            {
                await Application.Current.MainPage.DisplayAlert(Resx.AppResource.Serial_Number, Resx.AppResource.This_field_cannot_be_blank, "OK");
                return;
            }
            App.Initializer.Merchant.SerialNumber = serialNumber;
            App.Initializer.Database.SaveMerchantDetails(App.Initializer.Merchant);
            await Navigation.PopModalAsync();
            Application.Current.MainPage = new HomePage();
        }
    }
}
