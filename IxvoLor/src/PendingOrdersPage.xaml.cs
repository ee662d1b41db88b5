/*
 * Lists pending orders fetched from the server and lets the user pick orders to release or delete.
 * The orders are split into those from this terminal and those from the merchant's other
 * terminals. Each order's ToRelease flag marks it as chosen. The selected field tracks the one
 * order picked by tap or checkbox, while the select-all handlers set the flag across a whole list.
 * Lists are replaced rather than edited, so changes are followed by property-change notices and a
 * refresh of the empty-list labels, and Continue hands the flagged orders to the release page.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Acr.UserDialogs;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace IxvoLor
{
	public partial class PendingOrdersPage : ContentPage
	{
		private PendingOrder selected;
		public bool SelectedAllMyOrders { get; set; }
		public bool SelectedAllMerchantOrders { get; set; }
		public List<PendingOrder> MyOrders { get; set; } = new List<PendingOrder>();
		public List<PendingOrder> MerchantOrders { get; set; } = new List<PendingOrder>();


		public PendingOrdersPage(ITimer timer)
		{
			InitializeComponent();
			timer.Reset();
			Resources = new ResourceDictionary();
			var labelFieldStyle = new Style(typeof(Label))
			{
				Setters =
	{
		new Setter { Property = Label.FontSizeProperty, Value =  DependencyService.Get<IFontSize>().GetMediumSize() },
		new Setter { Property = Label.TextColorProperty, Value = Color.Black },
		new Setter { Property = View.HorizontalOptionsProperty, Value = LayoutOptions.Start },
		new Setter { Property = View.VerticalOptionsProperty, Value = LayoutOptions.Center }
	}
			};
			this.Resources.Add("labelFieldStyle", labelFieldStyle);
			this.Resources.Add("MediumFontSize", DependencyService.Get<IFontSize>().GetMediumSize());
			this.Resources.Add("SmallFontSize", DependencyService.Get<IFontSize>().GetSmallSize());
			this.Resources.Add("LargeFontSize", DependencyService.Get<IFontSize>().GetLargeSize());
			this.Resources.Add("PlusFontSize", DependencyService.Get<IFontSize>().GetPlusSize());

			App.Initializer.MainNavigation.PushTimeout(this);
			BindingContext = this;

			GetPendingOrder();

		}

		public void GetPendingOrder()
		{
			// The work is queued to the main thread, so the constructor returns before the orders
			// arrive.
			Device.BeginInvokeOnMainThread(async () =>
			{
				using (var loading = UserDialogs.Instance.Loading("Getting orders ...", null, null, true))
				{
					var network = new OrdersNetwork();
					var result = await network.GetPendingOrdersV2();
					
					var orders = result?.Orders;
					// A null result also counts as a failure here, since its status reads as null;
					// the alert then shows "Error: " with no message.
					if (result?.Status != 200)
					{
						loading.Hide();
						await WebServerError(result?.ErrorMessage);
					}
					else if (orders?.Count > 0)
					{
						// Orders whose terminal matches this merchant's go to MyOrders and the
						// rest go to MerchantOrders. The first of MyOrders is preselected, and the
						// select-all flag is set even when MyOrders is empty.
						MyOrders = await Task.Run(() => orders.Where(x => x.TerminalId == App.Initializer.Merchant.TerminalId).ToList());
						MerchantOrders = await Task.Run(() => orders.Where(x => x.TerminalId != App.Initializer.Merchant.TerminalId).ToList());
						if (MyOrders.Count > 0)
						{
							MyOrders.First().ToRelease = true;
							selected = MyOrders.First();
						}
						SelectedAllMyOrders = true;
					}
					// Runs on every path, including the error path, so the empty labels match the
					// lists held. The notices are needed because the list properties were
					// replaced, not modified.
					NoPendingOrders();

					OnPropertyChanged("MyOrders");
					OnPropertyChanged("MerchantOrders");
				}
			});
		}

		private void OnItemTapped(object sender, ItemTappedEventArgs e)
		{
			if (e == null)
				return;
			// Keeps one tapped choice: the previous order's flag is cleared before the tapped one
			// is set. The list's own selection is then cleared, so the row does not stay selected.
			if (selected != null)
				selected.ToRelease = false;
			selected = (PendingOrder)((ListView)sender).SelectedItem;
			selected.ToRelease = true;
			((ListView)sender).SelectedItem = null;
		}

		public async void ContinueClicked(object sender, EventArgs args)
		{
			// Union merges the two flagged sets and drops duplicates by equality. An empty result
			// shows an alert and stays on the page.
			var amount = MyOrders.Where(x => x.ToRelease).Union(MerchantOrders.Where(x => x.ToRelease));
			if (amount.Count() <= 0)
			{
				await UserDialogs.Instance.AlertAsync("You have not selected any order.", "No order selected!");
				return;
			}
			Application.Current.MainPage = new OrdersToReleasePage(amount.ToList(), App.Initializer.TimeoutTimer);
		}

		public void SelectAllMerchantOrders(object sender, EventArgs arg)
		{
			// Flips the flag and copies it to every merchant order. The flag starts false, so the
			// first press flags them all. The selected field is not changed.
			SelectedAllMerchantOrders = !SelectedAllMerchantOrders;
			foreach (var t in MerchantOrders)
				t.ToRelease = SelectedAllMerchantOrders;
		}

		public void SelectAllMyOrders(object sender, EventArgs arg)
		{
			// The flag is set true after a load that returns orders, so the first press then flips
			// it to false and clears every flag in MyOrders.
			SelectedAllMyOrders = !SelectedAllMyOrders;
			foreach (var t in MyOrders)
				t.ToRelease = SelectedAllMyOrders;
		}

		public void RemovePendingOrderClicked(object sender, EventArgs args)
		{
			var tappedFrame = (TapableImageFrame)sender;
			var orderToDelete = (PendingOrder)tappedFrame.BindingContext;

			// The server removal is started without waiting for it, and any exception it throws is
			// caught and ignored. The order therefore leaves the local lists whatever the server
			// answers.
			Device.BeginInvokeOnMainThread(async () => {
				try
				{
					var network = new OrdersNetwork();
					var result = await network.RemovePendingOrderV2(orderToDelete.OrderId);
				}
				catch { }
			});

			//remove from pendingOrders
			MyOrders = MyOrders.Where(x => x.OrderId != orderToDelete.OrderId).ToList();
			MerchantOrders = MerchantOrders.Where(x => x.OrderId != orderToDelete.OrderId).ToList();
			NoPendingOrders();
			RefreshDataSource();
		}

		public async Task WebServerError(string error)
		{
			await Application.Current.MainPage.DisplayAlert("Web api error!", "Error: " + error, "Accept");
		}

		public void RefreshDataSource()
		{
			OnPropertyChanged("MyOrders");
			OnPropertyChanged("MerchantOrders");
		}

		public void NoPendingOrders()
		{
			ownNoOrders.IsVisible = MyOrders.Count == 0;
			merchantNoOrders.IsVisible=MerchantOrders.Count == 0;
		}

		void CheckBox_CheckedChanged(object sender, bool e)
		{
			// A checkbox for the current choice is forced back on, so it cannot be unchecked
			// directly. Any other checkbox clears the previous choice's flag and becomes the new
			// choice.
			if (selected != null && selected.Equals((sender as XLabs.Forms.Controls.CheckBox).BindingContext as PendingOrder))
			{
				(sender as XLabs.Forms.Controls.CheckBox).Checked = true;
			}
			else
			{
				if (selected != null)
					selected.ToRelease = false;
				selected = (sender as XLabs.Forms.Controls.CheckBox).BindingContext as PendingOrder;
			}
		}
        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);
            var isPortrait = height > width;
            gridMainFrame.ColumnDefinitions.Clear();
            gridMainFrame.RowDefinitions.Clear();
            if (isPortrait)
            {
                // Requires externalGrid to define at least two rows. Portrait stacks the parts in
                // rows of 49, 1 and 49 stars with the divider as a horizontal line; landscape uses
                // columns of the same shares with a vertical divider.
                externalGrid.RowDefinitions[0].Height = new GridLength(90, GridUnitType.Star);
                externalGrid.RowDefinitions[1].Height = new GridLength(10, GridUnitType.Star);
                gridMainFrame.RowDefinitions.Add(new RowDefinition() { Height = new GridLength(49, GridUnitType.Star) });
                gridMainFrame.RowDefinitions.Add(new RowDefinition() { Height = new GridLength(1, GridUnitType.Star) });
                gridMainFrame.RowDefinitions.Add(new RowDefinition() { Height = new GridLength(49, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition() { Width = new GridLength(100, GridUnitType.Star) });

                divider.HeightRequest = 1;
                divider.WidthRequest = Int32.MaxValue;
                // Places each child by its index and the column count. With one column, child i
                // goes to row i; with three columns and one row, child i goes to column i. Either
                // way, the child at index 1 takes the thin middle track.
                for (var i = 0; i < gridMainFrame.Children.Count; i++)
                {
                    var element = gridMainFrame.Children[i];
                    Grid.SetColumn(element, i % gridMainFrame.ColumnDefinitions.Count);
                    Grid.SetRow(element, i / gridMainFrame.ColumnDefinitions.Count);
                }
            }
            else
            {
                externalGrid.RowDefinitions[0].Height = new GridLength(85, GridUnitType.Star);
                externalGrid.RowDefinitions[1].Height = new GridLength(15, GridUnitType.Star);
                gridMainFrame.RowDefinitions.Add(new RowDefinition() { Height = new GridLength(100, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition() { Width = new GridLength(49, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition() { Width = new GridLength(1, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition() { Width = new GridLength(49, GridUnitType.Star) });

                divider.HeightRequest = int.MaxValue;
                divider.WidthRequest = 1;
                for (var i = 0; i < gridMainFrame.Children.Count; i++)
                {
                    var element = gridMainFrame.Children[i];
                    Grid.SetColumn(element, i % gridMainFrame.ColumnDefinitions.Count);
                    Grid.SetRow(element, i / gridMainFrame.ColumnDefinitions.Count);
                }
            }
            RotationHelper.FixToolBar(isPortrait, rootLayout);
        }
    }
}
