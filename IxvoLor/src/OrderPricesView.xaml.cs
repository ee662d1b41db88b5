/*
 * Shows a content view that feeds platform font sizes to its layout as resources, and opens an
 * alert with the current product's disclaimer, or a generic message when none is set.
 */
using System;
using Xamarin.Forms;

namespace IxvoLor
{
    public partial class OrderPricesView : ContentView
    {
        public OrderPricesView()
        {
            InitializeComponent();

            // The font-size resources are added after InitializeComponent, under keys the layout
            // can look up.
            Resources.Add("TotalLabelFontSize", DependencyService.Get<IFontSize>().GetMediumSize());
            Resources.Add("LabelFontSize", DependencyService.Get<IFontSize>().GetSmallSize());
        }

        public async void DisclaimerClicked(object sender, EventArgs e)
        {
            // Null is turned into an empty string, so a missing disclaimer and an empty one both
            // get the fallback message.
            var disclaimerText = App.Initializer.CurrentProduct.Product.Disclaimer ?? "";
            await Application.Current.MainPage.DisplayAlert("Disclaimer", disclaimerText == "" ? "Visit our website for more information about this product." : disclaimerText, "Accept");
        }
    }
}
