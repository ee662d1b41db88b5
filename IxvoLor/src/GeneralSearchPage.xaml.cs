/*
 * Shows a searchable list of products that is filtered with an on-screen keyboard. OnAppearing
 * loads products, plus billers when bill payment is enabled, into Products. SortProducts then
 * filters that list by SearchTerm, groups it by category and publishes ProductsGrouped on the main
 * thread. The add and delete commands edit SearchTerm and run the filter again. IsSearching makes
 * sure only one filter loop runs, and that loop re-checks the term to pick up later keystrokes.
 * Tapping a row routes by category to a purchase, toll, bill or inquiry page by replacing
 * Application.Current.MainPage.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Input;
using Xamarin.Forms;

namespace IxvoLor
{
	public partial class GeneralSearchPage : ContentPage
	{
		/// <summary>
		/// Timer given by the caller; both key commands reset it on every keystroke.
		/// </summary>
		private readonly ITimer _timer;

		/// <summary>
		/// True while a command's filter loop is running. A command that arrives during that time
		/// only changes SearchTerm and leaves the re-filtering to the loop already running.
		/// </summary>
		public bool IsSearching { get; set; }

		IEnumerable<ProductsGeneralSearchVM> _products;
		/// <summary>
		/// Full unfiltered list that SortProducts reads. Its setter raises PropertyChanged.
		/// </summary>
		public IEnumerable<ProductsGeneralSearchVM> Products
		{
			get
			{
				return _products;
			}
			protected set
			{
				_products = value;
				OnPropertyChanged("Products");
			}
		}

		IList<Grouping<string, ProductsGeneralSearchVM>> _productsGrouped;
		/// <summary>
		/// Filtered, grouped result that the list binds to. It is replaced as a whole, always on
		/// the main thread.
		/// </summary>
		public IList<Grouping<string, ProductsGeneralSearchVM>> ProductsGrouped
		{
			get
			{
				return _productsGrouped;
			}
			protected set
			{
				_productsGrouped = value;
				OnPropertyChanged("ProductsGrouped");
			}
		}

		string _searchTerm;
		/// <summary>
		/// Set to empty in the constructor, so Contains matches every name until a key is pressed.
		/// </summary>
		public string SearchTerm
		{
			get
			{
				return _searchTerm;
			}
			set
			{
				_searchTerm = value;
				OnPropertyChanged("SearchTerm");
			}
		}

		public ICommand AddCharCommand { get; protected set; }
		public ICommand DeleteCharCommand { get; protected set; }

		public GeneralSearchPage(string categoryName, ITimer timer)
		{
			InitializeComponent();
			labelLoading.Text = "Loading...";
			labelLoading.IsVisible = true;

			// Set the local timer variable
			_timer = timer;

			_searchTerm = "";

			// Example: keys "A" then "B" pressed quickly. The first call filters "A". The second
			// call appends "B", sees IsSearching and skips its own loop. After the await, the
			// first loop sees "A" != "AB" and filters again.
			AddCharCommand = new Command<string>(async (value) =>
			{

				Device.BeginInvokeOnMainThread(() =>
				{
					labelLoading.Text = "Loading...";
					labelLoading.IsVisible = true;
				});

				SearchTerm += value;

				if (!IsSearching)
				{
					var lastSearch = SearchTerm;
					IsSearching = true;

					do
					{
						lastSearch = SearchTerm;
						await Task.Run(() => this.SortProducts());
					} while (lastSearch != SearchTerm);

					IsSearching = false;
				}


				// Runs on every keystroke, even when the filtering was left to another call.
				_timer.Reset();
			});

			// "CLR" clears the whole term and any other value removes the last character. On an
			// empty term nothing changes except the timer reset.
			DeleteCharCommand = new Command<string>(async (value) =>
			{
				if (SearchTerm.Length > 0)
				{

					Device.BeginInvokeOnMainThread(() =>
					{
						labelLoading.Text = "Loading...";
						labelLoading.IsVisible = true;
					});

					if (value == "CLR")
					{
						SearchTerm = "";
					}
					else
					{
						SearchTerm = SearchTerm.Substring(0, SearchTerm.Length - 1);
					}

					if (!IsSearching)
					{
						var lastSearch = SearchTerm;
						IsSearching = true;

						do
						{
							lastSearch = SearchTerm;
							await Task.Run(() => this.SortProducts());
						} while (lastSearch != SearchTerm);

						IsSearching = false;
					}
				}

				_timer.Reset();
			});

			labelSearch.FontSize = DependencyService.Get<IFontSize>().GetMediumSize();

			// Replaces the page's resource dictionary after InitializeComponent with font sizes
			// taken from the platform's IFontSize service.
			Resources = new ResourceDictionary();
			Resources.Add("TitleFontSize", DependencyService.Get<IFontSize>().GetLargeSize());
			Resources.Add("ItemFontSize", DependencyService.Get<IFontSize>().GetPlusSize());
			Resources.Add("CategoryLinkFontSize", DependencyService.Get<IFontSize>().GetSmallSize());

			// Push to the main navigation rather than the custom navigation
			App.Initializer.MainNavigation.PushTimeout(this);
		}

		private void SortProducts()
		{
			// Contains is ordinal and case-sensitive. Sorting by name before GroupBy keeps names
			// sorted inside each group and orders the groups by their first name. Example: Apple
			// (Pin Cards), Bolt (Tolls), Cherry (Pin Cards) gives Pin Cards [Apple, Cherry], then
			// Tolls [Bolt]. Billers never set TypeId, so they pass the 238 check.
			var grouped = Products.OrderBy(product => product.Name).Where(product => product.Name.Contains(SearchTerm) && product.TypeId != 238)
								  .GroupBy(product => product.Category)
					              .Select((productsGroup) => new Grouping<string, ProductsGeneralSearchVM>(productsGroup.Key, productsGroup))
								  .ToList();

			// Runs on a worker thread when called from the commands, so the UI update is
			// marshalled. An empty result shows "No Products Found" instead of hiding the label.
			Device.BeginInvokeOnMainThread(() =>
			{
				ProductsGrouped = grouped;
				if (ProductsGrouped.Count() == 0)
				{
					labelLoading.Text = "No Products Found";
					labelLoading.IsVisible = true;
				}
				else
				{
					labelLoading.Text = "Loading...";
					labelLoading.IsVisible = false;
				}
			});
		}

		/// <summary>
		/// Task.Yield lets the page finish appearing before the loading work is queued.
		/// </summary>
		protected override async void OnAppearing()
		{
			base.OnAppearing();

			await Task.Yield();

			// Load the Products
			Device.BeginInvokeOnMainThread(async () =>
			{
				// Populate the products
				var callingCards = await Task.Run<IEnumerable<ProductsGeneralSearchVM>>(() =>
						from p in App.Initializer.Database.GetAllProductsWithGroupers()
						select new ProductsGeneralSearchVM
						{
							// The database call runs inside Task.Run, but the select projection is
							// deferred. CategoryGroup and new view-model objects are therefore
							// produced again each time SortProducts enumerates Products.
							Id = p.ID,
							Name = p.Name,
							Category = CategoryGroup(p),
							GrouperId = p.GrouperId,
                            TypeId = p.TypeId
						});
				// Set before the optional biller step so calling cards are available even when
				// bill payment is off.
				Products = callingCards;

				// Populate the Bill Pay Products
				if (App.Initializer.BillPaymentEnabled)
				{
					IEnumerable<ProductsGeneralSearchVM> _connectedProductsWithBills;
					var connectedProductsWithBills = await Task.Run<IEnumerable<ProductsGeneralSearchVM>>(() =>
							from bp in App.Initializer.Database.GetBillers()
							select new ProductsGeneralSearchVM
							{
								// Biller entries get the fixed category "Bills". GrouperId and
								// TypeId are left at their defaults.
								Id = bp.ID,
								Name = bp.LongName,
								Category = "Bills"
							});

					_connectedProductsWithBills = connectedProductsWithBills;
					Products = _connectedProductsWithBills.Union(callingCards);
				}

				// First filter runs here on the main thread. BindingContext is set only after it,
				// so bindings first see a populated ProductsGrouped.
				SortProducts();
				BindingContext = this;
			});
		}

		/// <summary>
		/// The order of checks matters: TransactionType "PINLESS" or "PIN" wins over the Type
		/// checks. Anything unmatched, or a null product, falls into "?", which OnItemSelected
		/// treats as a calling card.
		/// </summary>
		string CategoryGroup(Product p)
		{
			if (p == null)
			{
				return "?";
			}
			else if (p.TransactionType == "PINLESS")
			{
				return "Pinless Cards";
			}
			else if (p.TransactionType == "PIN")
			{
				return "Pin Cards";
			}
			else if (p.Type == ProductType_Old.InternationalTopup)
			{
				return "International TopUp";
			}
			else if (p.Type == ProductType_Old.DomesticTopup)
			{
				return "Wireless TopUp";
			}
			else if (p.TransactionType == "TOLL")
			{
				return "Tolls";
			}
			else if(p.TransactionType == "ACCOUNT_INQUIRY")
            {
				return "Others";
            }

			return "?";
		}

		public void OnItemSelected(object sender, ItemTappedEventArgs args)
		{
			// Reads the list's SelectedItem rather than the event args. A null selection does
			// nothing.
			var productsVM = (listProducts.SelectedItem) as ProductsGeneralSearchVM;
			if (productsVM?.Category == "Bills")
			{
				SelectedBillProduct(productsVM);
			}
			else if (productsVM?.Category == "Tolls")
			{
				SelectedTollProduct(productsVM);
			}
			else if(productsVM?.Category == "Others")
            {
				SelectedOthersProduct(productsVM);
            }
			else if (productsVM != null)
			{
				SelectedCallingCardProduct(productsVM);
			}
		}

		/// <summary>
		/// GrouperId 0 means a single product that is fetched by id and opened directly. Any other
		/// value opens a selection page over all products sharing that grouper.
		/// </summary>
		async void SelectedCallingCardProduct(ProductsGeneralSearchVM productsVM)
		{
			if (productsVM.GrouperId == 0)
			{
				// Go immediately to the next page with this product
				var product = await Task.Run<Product>(() => App.Initializer.Database.GetProductById(productsVM.Id));

				if (product == null)
				{
					await DisplayAlert("Error", $"Selected product {productsVM.Name} has not been found", "Ok");
				}
				else
				{
					Application.Current.MainPage = new PurchaseDetailsPage(product);
				}
			}
			else
			{
				// Hold off on the next page, there are multiple to choose from
				var groupedProducts = new GroupedProducts(App.Initializer.Database, productsVM.GrouperId);

				Application.Current.MainPage = new ProductSelectPage(groupedProducts, productsVM.Name ?? "");
			}
		}

		/// <summary>
		/// Same routing as calling cards, but a found product opens PlansInquiryPage, which is not
		/// given the product itself.
		/// </summary>
		async void SelectedOthersProduct(ProductsGeneralSearchVM productsVM)
        {
			if (productsVM.GrouperId == 0)
			{
				// Go immediately to the next page with this product
				var product = await Task.Run<Product>(() => App.Initializer.Database.GetProductById(productsVM.Id));

				if (product == null)
				{
					await DisplayAlert("Error", $"Selected product {productsVM.Name} has not been found", "Ok");
				}
				else
				{
					Application.Current.MainPage = new PlansInquiryPage(App.Initializer.Database, App.Initializer.TimeoutTimer);
				}
			}
			else
			{
				// Hold off on the next page, there are multiple to choose from
				var groupedProducts = new GroupedProducts(App.Initializer.Database, productsVM.GrouperId);

				Application.Current.MainPage = new ProductSelectPage(groupedProducts, productsVM.Name ?? "");
			}
		}

		/// <summary>
		/// Chooses the page by the product's lower-cased name. Any other toll name results in no
		/// navigation.
		/// </summary>
		async void SelectedTollProduct(ProductsGeneralSearchVM productsVM)
		{
			var product = await Task.Run<Product>(() => App.Initializer.Database.GetProductById(productsVM.Id));

			if (product == null)
			{
				await DisplayAlert("Error", $"Selected product {productsVM.Name} has not been found", "Ok");
			}
			else
			{
				switch (product.Name.ToLower())
				{
					case "fdot document":
						Application.Current.MainPage = new PayDocumentPage(App.Initializer.Database,_timer, product);
						break;
					case "sunpass":
						Application.Current.MainPage = new ReplenishPage(App.Initializer.Database, _timer, product);
						break;
				}
			}
		}

		async void SelectedBillProduct(ProductsGeneralSearchVM productsVM)
		{
			var biller = await Task.Run<BPBillerDetails>(() => App.Initializer.Database.GetBillerDetails(productsVM.Id));

			// Navigate to the data
			if (biller == null)
			{
				await DisplayAlert("Error", $"Selected product {productsVM.Name} has not been found", "Ok");
			}
			else
			{
				// Payment options are attached to the biller before it is handed to BPAccountPage.
				biller.PaymentOptions = App.Initializer.Database.GetPaymentOptionsForBiller(biller.ID).ToList();

				// App.Initializer.CurrentProduct is filled with a new Product holding the biller's
				// name and fee, FeeType 22 and ID -7000. Code elsewhere that reads CurrentProduct
				// sees these values.
				App.Initializer.CurrentProduct = new ProductLoadDetail(new Product());
				App.Initializer.CurrentProduct.Product.Name = biller.LongName;
				App.Initializer.CurrentProduct.Product.Fee = biller.Fee;
				App.Initializer.CurrentProduct.Product.FeeType = 22;
				App.Initializer.CurrentProduct.Product.ID = -7000;

				Application.Current.MainPage = new BPAccountPage(biller, App.Initializer.TimeoutTimer);

				// Clear the navigation selection.
				listProducts.SelectedItem = null;
			}

		}


		protected override void OnSizeAllocated(double width, double height)
		{
			base.OnSizeAllocated(width, height);

			// A square size counts as landscape.
			bool isPortrait = height > width;

			// Definitions are cleared first, so repeated size changes do not pile up rows or
			// columns. Portrait uses 70/30 rows with the keyboard at the bottom; landscape uses
			// 60/40 columns with the keyboard on the right.
			gridMainFrame.ColumnDefinitions.Clear();
			gridMainFrame.RowDefinitions.Clear();

			if (isPortrait)
			{
				gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(70, GridUnitType.Star) });
				gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(30, GridUnitType.Star) });

				gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(100, GridUnitType.Star) });

				keyboard.Orientation = Orientation.Portrait;

				Grid.SetColumn(keyboard, 0);
				Grid.SetRow(keyboard, 1);
			}
			else
			{
				gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(100, GridUnitType.Star) });

				gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(60, GridUnitType.Star) });
				gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(40, GridUnitType.Star) });


				keyboard.Orientation = Orientation.Lanscape;

				Grid.SetColumn(keyboard, 1);
				Grid.SetRow(keyboard, 0);

			}

			RotationHelper.FixToolBar(isPortrait, rootLayout);

		}
	}
}
