/*
 * Builds a description view whose label font sizes come from the platform, and opens a modal
 * product info page when the disclaimer is tapped.
 */
using System;
using IxvoLor.Pages.Prepaid;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace IxvoLor
{
	public partial class HorizontalDescriptionView : ContentView
    {
		public HorizontalDescriptionView()
		{
			InitializeComponent();

		    // Resources.Add throws if either key already exists in this view's Resources.
		    Resources.Add("TotalLabelFontSize", DependencyService.Get<IFontSize>().GetMediumSize());
		    Resources.Add("LabelFontSize", DependencyService.Get<IFontSize>().GetSmallSize());
		}

        public async void DisclaimerClicked(object sender, EventArgs e)
        {
            // Reads the current product at tap time, not when the view was built.
            await Navigation.PushModalAsync(new ProductInfo(App.Initializer.CurrentProduct));
        }
	}
}
