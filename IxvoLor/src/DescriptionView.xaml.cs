/*
 * Shows product details with enlarged fonts taken from the platform IFontSize service. Its
 * disclaimer button opens an alert with the disclaimer of App.Initializer.CurrentProduct, or a
 * fixed fallback message when there is none.
 */
using System;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace IxvoLor
{
    public partial class DescriptionView : ContentView
    {
        public DescriptionView()
        {
            InitializeComponent();
            labelProductName.FontSize = DependencyService.Get<IFontSize>().GetPlusSize();
            labelAmount.FontSize = DependencyService.Get<IFontSize>().GetPlusSize();
            buttonDisclaimer.FontSize = DependencyService.Get<IFontSize>().GetPlusSize();
        }

        public async void DisclaimerClicked(object sender, System.EventArgs e)
        {
            // A null disclaimer becomes an empty string, so the single check below covers both
            // null and empty.
            var disclaimer = ( App.Initializer.CurrentProduct.Product.Disclaimer == null ) ? "" :
                                App.Initializer.CurrentProduct.Product.Disclaimer;

            await Application.Current.MainPage.DisplayAlert("Disclaimer", (disclaimer == "") 
                                                             ? "Visit our website for more information about this product." 
                                                             : disclaimer, "Accept");
        }
    }
}
