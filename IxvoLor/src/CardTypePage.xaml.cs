/*
 * Offers three card categories as buttons, and each one replaces the main page with a product
 * selection page built from a different product collection and title. On every size change the
 * buttons are laid out again, in one column when the page is taller than wide or in one row
 * otherwise, with equal spacer tracks between them.
 */
using System;
using IxvoLor.Resx;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace IxvoLor
{
	public partial class CardTypePage : ContentPage
	{
		public CardTypePage ()
		{
			InitializeComponent ();
			labelCardType.FontSize = (double)DependencyService.Get<IFontSize>().GetLargeSize();
			App.Initializer.MainNavigation.PushTimeout (this);
		}
		void PinlessClicked (object sender, EventArgs args)
		{
			Application.Current.MainPage = new ProductSelectPage (new PinlessTopUp (App.Initializer.Database), AppResource.Pinless_Cards);
		}
		void LongDistanceClicked (object sender, EventArgs args)
		{
			Application.Current.MainPage = new ProductSelectPage (new LongDistanceCards (App.Initializer.Database), AppResource.Phone_Cards);
		}
		void OtherCardsClicked (object sender, EventArgs args)
		{
			Application.Current.MainPage = new ProductSelectPage (new OtherCards (App.Initializer.Database), AppResource.Other_Products);
		}
		protected override void OnDisappearing ()
		{
			base.OnDisappearing ();
			// Requests a collection of generations 0 and 1 once the page is gone.
			GC.Collect (1);
		}
		protected override void OnSizeAllocated (double width, double height)
		{
			base.OnSizeAllocated (width, height);
			bool orientation = height > width;
			RotationHelper.FixToolBar (orientation, rootLayout);
			mainGrid.ColumnDefinitions.Clear ();
			mainGrid.RowDefinitions.Clear ();
			if (orientation) {
				mainGrid.ColumnDefinitions.Add (new ColumnDefinition{ Width = new GridLength (100, GridUnitType.Star) });
				FillWithChildrensColumnsOrRows (true);
			} else {
				mainGrid.RowDefinitions.Add (new RowDefinition{ Height = new GridLength (100, GridUnitType.Star) });
				FillWithChildrensColumnsOrRows (false);
			}
		}
		/// <summary>
		/// Builds 2n+1 tracks for n children. Even indices are 1* spacers, and odd ones hold the
		/// children, sized 100/n - 3 star with integer division. With 3 children the tracks are
		/// 1*,30*,1*,30*,1*,30*,1*, and the children land at indices 1, 3 and 5. A true row
		/// argument lays them out as rows in one column, and false as columns in one row.
		/// </summary>
		void FillWithChildrensColumnsOrRows (bool row)
		{
			int startingValue = 0;
			int secondValue = 1 - startingValue;
			for (int i = 0; i < mainGrid.Children.Count * 2 + 1; i++) {
				var length = new GridLength (100 / mainGrid.Children.Count - 3, GridUnitType.Star);
				if (i % 2 == startingValue) {
					length = GridLength.Star;
				}
				if (row) {
					mainGrid.RowDefinitions.Add (new RowDefinition{ Height = length });
				} else {
					mainGrid.ColumnDefinitions.Add (new ColumnDefinition{ Width = length });
				}
			}
			for (int i = 0; i < mainGrid.Children.Count; i++) {
				var child = mainGrid.Children [i];
				if (row) {
					Grid.SetColumn (child, 0);
					Grid.SetRow (child, i * 2 + secondValue);
				} else {
					Grid.SetColumn (child, i * 2 + secondValue);
					Grid.SetRow (child, 0);
				}
			}
		}
	}
}
