/*
 * Lists catalog products loaded from the local database, grouped by product name and filtered by a
 * search term typed on an on-screen keyboard. OnAppearing loads Products on a background task and
 * runs SortProducts. The two key commands edit SearchTerm and rerun SortProducts, which posts the
 * filtered groups and hides the spinner on the main thread. IsSearching lets one running search
 * loop absorb keys that arrive while it runs. Every command resets the injected timer, and
 * OnSizeAllocated moves the keyboard beside or below the list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Input;
using Xamarin.Forms;

namespace IxvoLor
{
    public partial class MerchantCatalogPage : ContentPage
    {
        private readonly ITimer _timer;
        private string _searchTerm;
        /// <summary>
        /// While this flag is true, a command only edits SearchTerm; the loop already running
        /// notices the change and sorts again.
        /// </summary>
        public bool _isSearching;
        private IEnumerable<MerchantCatalogVM> _products;
        private IList<Grouping<string, DenominationCommissionVM>> _productsGrouped;

        public ICommand AddCharCommand { get; protected set; }

        public ICommand DeleteCharCommand { get; protected set; }

        public string SearchTerm
        {
            get => _searchTerm;
            set
            {
                _searchTerm = value;
                OnPropertyChanged("SearchTerm");
            }
        }

        public bool IsSearching
        {
            get => _isSearching;
            set
            {
                _isSearching = value;
                OnPropertyChanged("IsSearching");
            }
        }

        public MerchantCatalogPage(ITimer timer)
        {

            InitializeComponent();

            _timer = timer;
            _searchTerm = "";

            // Each key shows the spinner, hides the list and appends its value. Example: "A"
            // starts a sort, and "B" arrives meanwhile, making the term "AB". After that sort, st
            // is "A", which differs from "AB", so the loop sorts once more with "AB".
            AddCharCommand = new Command<string>(async value =>
            {
                Device.BeginInvokeOnMainThread(() =>
                {
                    searchLoading.IsRunning = true;
                    listProducts.IsVisible = false;
                });
                SearchTerm = SearchTerm + value;
                if (!IsSearching)
                {
                    var st = SearchTerm;
                    IsSearching = true;
                    do
                    {
                        st = SearchTerm;
                        // Filtering runs off the UI thread; SortProducts posts its own UI updates
                        // back.
                        await Task.Run(() => SortProducts());
                    } while (st != SearchTerm);
                    IsSearching = false;
                }
                _timer.Reset();
            });

            DeleteCharCommand = new Command<string>(async value =>
            {
                // On an empty term nothing happens except the timer reset.
                if (SearchTerm.Length > 0)
                {
                    Device.BeginInvokeOnMainThread(() =>
                    {
                        searchLoading.IsRunning = true;
                        listProducts.IsVisible = false;
                    });
                    // "CLR" clears the whole term; any other value removes one character, so "ABC"
                    // becomes "AB".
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
                        var st = SearchTerm;
                        IsSearching = true;
                        do
                        {
                            st = SearchTerm;
                            await Task.Run(() => SortProducts());
                        } while (st != SearchTerm);
                        IsSearching = false;
                    }
                }
                _timer.Reset();
            });

            labelSearch.FontSize = DependencyService.Get<IFontSize>().GetMediumSize();

            Resources = new ResourceDictionary
            {
                { "TitleFontSize", DependencyService.Get<IFontSize>().GetLargeSize() },
                { "ItemFontSize", DependencyService.Get<IFontSize>().GetPlusSize()},
                { "SubFontSize", DependencyService.Get<IFontSize>().GetMediumSize()},
                { "SmallFontSize", DependencyService.Get<IFontSize>().GetSmallSize()}
            };

            App.Initializer.MainNavigation.PushTimeout(this);
        }

        public IEnumerable<MerchantCatalogVM> Products
        {
            get => _products;
            protected set
            {
                _products = value;
                OnPropertyChanged("Products");
            }
        }

        public IList<Grouping<string, DenominationCommissionVM>> ProductsGrouped
        {
            get => _productsGrouped;
            protected set
            {
                _productsGrouped = value;
                OnPropertyChanged("ProductsGrouped");
            }
        }

        private void SortProducts()
        {
            // string.Contains is ordinal and case-sensitive, so "co" does not match "Coke". Each
            // product becomes its own group keyed by its name, so two products with the same name
            // give two groups. ToList materializes the result before the hand-off to the main
            // thread.
            var grouped = Products
                                .OrderBy(product => product.ProductName)
                                .Where(product => product.ProductName.Contains(SearchTerm))
                                .Select(product => new Grouping<string, DenominationCommissionVM>(product.ProductName, product.DenominationsComission))
                                .ToList();
            Device.BeginInvokeOnMainThread(() =>
            {
                this.ProductsGrouped = grouped;
                searchLoading.IsRunning = false;
                listProducts.IsVisible = true;
            });
        }

        protected async override void OnAppearing()
        {
            base.OnAppearing();
            // Yielding lets OnAppearing return before the database load starts.
            await Task.Yield();
            await Task.Run(() =>
            {
                // Each catalog row maps to a view model built from its code, name, commission
                // percent and denomination.
                Products = App.Initializer.Database.GetAllCatalogs()
                    .Select
                    (c =>
                        new MerchantCatalogVM(c.Code, c.ProductName, c.PercentComission, c.Denomination))
                    .ToList();
                SortProducts();
            });
            // BindingContext is set only after the load, so bindings first read filled
            // collections.
            BindingContext = this;
        }

        void OnItemTapped(object sender, ItemTappedEventArgs e)
        {
            // Clearing SelectedItem stops a tapped row from staying highlighted and lets the same
            // row be tapped again.
            if (e == null)
            {
                return;
            }
            ((ListView)sender).SelectedItem = null;
        }

        /// <summary>
        /// Portrait splits rows 70:30 with the keyboard in the bottom row. Landscape splits columns
        /// 60:40 with the keyboard on the right. Only the keyboard is repositioned here.
        /// </summary>
        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);
            // A square size counts as landscape.
            var portrait = height > width;
            gridMainFrame.ColumnDefinitions.Clear();
            gridMainFrame.RowDefinitions.Clear();

            if (portrait)
            {
                gridMainFrame.RowDefinitions.Add(new RowDefinition
                {
                    Height = new GridLength(70, GridUnitType.Star)
                });
                gridMainFrame.RowDefinitions.Add(new RowDefinition
                {
                    Height = new GridLength(30, GridUnitType.Star)
                });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition
                {
                    Width = new GridLength(100, GridUnitType.Star)
                });

                keyboard.Orientation = Orientation.Portrait;

                Grid.SetColumn(keyboard, 0);
                Grid.SetRow(keyboard, 1);
            }
            else
            {
                gridMainFrame.RowDefinitions.Add(new RowDefinition
                {
                    Height = new GridLength(100, GridUnitType.Star)
                });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition
                {
                    Width = new GridLength(60, GridUnitType.Star)
                });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition
                {
                    Width = new GridLength(40, GridUnitType.Star)
                });

                keyboard.Orientation = Orientation.Lanscape;

                Grid.SetColumn(keyboard, 1);
                Grid.SetRow(keyboard, 0);
            }
            // Runs after the grid rebuild, using the same orientation flag.
            RotationHelper.FixToolBar(portrait, rootLayout);
        }

    }
}
