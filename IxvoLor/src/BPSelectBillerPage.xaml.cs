/*
 * Shows the billers of one category as a grouped list that narrows as the user types on an on-page
 * keyboard. OnAppearing loads the billers on a background task and calls SortBillers, and the two
 * keyboard commands edit SearchTerm and call the same method. SearchTerm is the shared state: each
 * pass takes a copy of it and drops its result if the term has changed by the time that result
 * reaches the main thread. Tapping a biller builds the current product from it and replaces the
 * main page with the account page.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Input;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace IxvoLor
{
	public partial class BPSelectBillerPage : ContentPage
	{
		/// <summary>
		/// Reset by both key commands, so every key press restarts the page timeout.
		/// </summary>
		readonly ITimer _timer;
		/// <summary>
		/// Full unfiltered list for the category; it is null until OnAppearing loads it, and every
		/// SortBillers pass reads it.
		/// </summary>
		IEnumerable<BPBillerDetails> _billers = null;
		public IEnumerable<BPBillerDetails> Billers {
			get {
				return _billers;
			}
			protected set {
				_billers = value;
				OnPropertyChanged (nameof (Billers));
			}
		}
		/// <summary>
		/// What the list shows: the billers that match the term, grouped by NameSort.
		/// </summary>
		IEnumerable<Grouping<string, BPBillerDetails>> _billersGrouped;
		public IEnumerable<Grouping<string, BPBillerDetails>> BillersGrouped {
			get {
				return _billersGrouped;
			}
			protected set {
				_billersGrouped = value;
				OnPropertyChanged (nameof (BillersGrouped));
			}
		}
		readonly string _categoryName;
		string _searchTerm;
		public string SearchTerm {
			get {
				return _searchTerm;
			}
			set {
				_searchTerm = value;
				OnPropertyChanged (nameof (SearchTerm));
			}
		}
		public ICommand AddCharCommand { get; protected set; }
		public ICommand DeleteCharCommand { get; protected set; }
		public bool IsSearching { get; set; } = false;
		public BPSelectBillerPage (string categoryName, ITimer timer, string title = "")
		{
			InitializeComponent ();
			// The label stays visible until a SortBillers pass posts a non-empty result.
			labelLoading.Text = "Loading...";
			labelLoading.IsVisible = true;
			header.Title = title;
			_categoryName = categoryName;
			_timer = timer;
			_searchTerm = "";
			IsSearching = _categoryName == "";
			// The label is shown before the term changes so the user sees work in progress, then
			// filtering runs off the main thread.
			AddCharCommand = new Command<string> (async (string value) => {
				Device.BeginInvokeOnMainThread (() => {
					labelLoading.Text = "Loading...";
					labelLoading.IsVisible = true;
				});
				SearchTerm += value;
				await Task.Run (() => SortBillers ());
				_timer.Reset ();
			});
			// With an empty term only the timer is reset; "CLR" empties the term, and any other
			// value drops the last character, so "Gas" becomes "Ga".
			DeleteCharCommand = new Command<string> (async (string value) => {
				if (SearchTerm.Length > 0) {
					Device.BeginInvokeOnMainThread (() => {
						labelLoading.Text = "Loading...";
						labelLoading.IsVisible = true;
					});
					if (value == "CLR") {
						SearchTerm = "";
					} else {
						SearchTerm = SearchTerm.Substring (0, SearchTerm.Length - 1);
					}
					await Task.Run (() => SortBillers ());
				}
				_timer.Reset ();
			});
			labelSearch.FontSize = (double)DependencyService.Get<IFontSize>().GetMediumSize();
			// Font sizes from the platform service are stored under keys that the page's resources
			// look up.
			Resources = new ResourceDictionary ();
			Resources.Add ("TitleFontSize", DependencyService.Get<IFontSize> ().GetLargeSize ());
			Resources.Add ("ItemFontSize", DependencyService.Get<IFontSize> ().GetPlusSize ());
			App.Initializer.MainNavigation.PushTimeout (this);
		}
		/// <summary>
		/// Runs on a background task. Billers are ordered by LongName and kept when LongName
		/// contains the term, which is a case-sensitive ordinal match where an empty term keeps
		/// all. They are then grouped by NameSort, and groups come out in the order of their first
		/// biller, so group order also follows LongName.
		/// </summary>
		void SortBillers ()
		{
			var term = SearchTerm;
			var groupedBillers = from biller in from biller in
				                     from biller in Billers
				                     orderby biller.LongName
				                     select biller
				                     where biller.LongName.Contains (term)
				                     select biller
				                     group biller by biller.NameSort into billersGroup
				                     select new Grouping<string, BPBillerDetails> (billersGroup.Key, billersGroup);
			var result = new List<Grouping<string, BPBillerDetails>> (groupedBillers);
			// Stale results are dropped: typing "G" then "a" quickly starts two passes, and if the
			// "G" pass finishes after "Ga" is set, its list never replaces the newer one.
			Device.BeginInvokeOnMainThread (() => {
				if (term != SearchTerm)
					return;
				BillersGrouped = result;
				// An empty result keeps the label visible with a not-found message instead of
				// hiding it.
				if (BillersGrouped.Count () == 0) {
					labelLoading.Text = "No Billers Found";
					labelLoading.IsVisible = true;
				} else {
					labelLoading.Text = "Loading...";
					labelLoading.IsVisible = false;
				}
			});
		}
		protected async override void OnAppearing ()
		{
			base.OnAppearing ();
			// Yielding lets the page finish appearing before the database load starts.
			await Task.Yield ();
			await Task.Run (() => {
				Billers = new List<BPBillerDetails> (App.Initializer.Database.GetBillersForCategory (_categoryName));
				SortBillers ();
			});
			// Set only after Billers is filled, so bindings to this page start when there is data
			// to filter.
			BindingContext = this;
		}
		public void OnItemSelected (object sender, ItemTappedEventArgs args)
		{
			// Uses the list's selected item rather than the tap arguments; the selection is
			// cleared once the next page has been set.
			BPBillerDetails details = listBillers.SelectedItem as BPBillerDetails;
			details.PaymentOptions = App.Initializer.Database.GetPaymentOptionsForBiller (details.ID).ToList ();
			// A new product replaces any previous CurrentProduct; the name and fee come from the
			// biller, and the other two fields are fixed values.
			App.Initializer.CurrentProduct = new ProductLoadDetail (new Product ());
			App.Initializer.CurrentProduct.Product.Name = details.LongName;
			App.Initializer.CurrentProduct.Product.Fee = details.Fee;
			App.Initializer.CurrentProduct.Product.FeeType = 22;
			App.Initializer.CurrentProduct.Product.ID = -7000;
			Application.Current.MainPage = new BPAccountPage (details, App.Initializer.TimeoutTimer);
			listBillers.SelectedItem = null;
		}
		protected override void OnSizeAllocated (double width, double height)
		{
			base.OnSizeAllocated (width, height);
			// Rows and columns are cleared first so repeated size passes do not stack definitions.
			// In portrait the list sits over the keyboard at 70:30 height, so a height of 1000
			// gives about 700 and 300. In landscape they sit side by side at 60:40 width, with the
			// keyboard on the right.
			bool orientation = height > width;
			gridMainFrame.ColumnDefinitions.Clear ();
			gridMainFrame.RowDefinitions.Clear ();
			if (orientation) {
				gridMainFrame.RowDefinitions.Add (new RowDefinition{ Height = new GridLength (70, GridUnitType.Star) });
				gridMainFrame.RowDefinitions.Add (new RowDefinition{ Height = new GridLength (30, GridUnitType.Star) });
				gridMainFrame.ColumnDefinitions.Add (new ColumnDefinition{ Width = new GridLength (100, GridUnitType.Star) });
				keyboard.Orientation = Orientation.Portrait;
				Grid.SetColumn (keyboard, 0);
				Grid.SetRow (keyboard, 1);
			} else {
				gridMainFrame.RowDefinitions.Add (new RowDefinition{ Height = new GridLength (100, GridUnitType.Star) });
				gridMainFrame.ColumnDefinitions.Add (new ColumnDefinition{ Width = new GridLength (60, GridUnitType.Star) });
				gridMainFrame.ColumnDefinitions.Add (new ColumnDefinition{ Width = new GridLength (40, GridUnitType.Star) });
				keyboard.Orientation = Orientation.Lanscape;
				Grid.SetColumn (keyboard, 1);
				Grid.SetRow (keyboard, 0);
			}
			RotationHelper.FixToolBar (orientation, rootLayout);
		}
	}
}
