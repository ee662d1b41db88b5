/*
 * Shows a product's details modally. After loading its XAML it installs four font-size resources
 * from the platform IFontSize service, hides the Instructions and Disclaimer views when they are
 * empty, and binds the page to itself.
 */
using System;

using Xamarin.Forms;

namespace IxvoLor.Pages.Prepaid
{
	public partial class ProductInfo
	{
		public ProductLoadDetail Product { get; set; }

		public ProductInfo (ProductLoadDetail product)
		{
			InitializeComponent ();
            
			// The new dictionary replaces any loaded by InitializeComponent. TinyFontSize takes
			// GetSmallSize and SubtitleFontSize takes GetLargeSize.
			Resources = new ResourceDictionary ();
			Resources.Add ("MediumFontSize", DependencyService.Get<IFontSize> ().GetMediumSize ());
			Resources.Add ("PlusFontSize", DependencyService.Get<IFontSize> ().GetPlusSize ());
			Resources.Add ("TinyFontSize", DependencyService.Get<IFontSize> ().GetSmallSize ());
			Resources.Add ("SubtitleFontSize", DependencyService.Get<IFontSize> ().GetLargeSize ());

			Product = product;

			if (string.IsNullOrWhiteSpace (product.Product.Instructions)) {
				Instructions.IsVisible = false;
			}
			if (string.IsNullOrWhiteSpace (product.Product.Disclaimer)) {
				Disclaimer.IsVisible = false;
			}
            
			BindingContext = this;
		}

		private async void OnBackClicked (object sender, EventArgs args)
		{
			// Pops the modal stack, so the page must have been shown with PushModalAsync.
			await Navigation.PopModalAsync ();
		}
	}
}
