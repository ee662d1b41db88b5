/*
 * Shows a country list that can be filtered with an on-screen keyboard and leads on to product
 * selection. OnAppearing loads the countries from the database on a background task, groups them
 * and only then sets the page as its own binding context. Each key press edits SearchTerm,
 * regroups the list off the UI thread and resets the inactivity timer; results from a term that
 * has since changed are dropped. Tapping a country replaces the main page with a product list or a
 * purchase page, depending on how many products it has.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Threading.Tasks;
using System.Windows.Input;
using Xamarin.Forms;

namespace IxvoLor
{
	public partial class SelectCountryPage : ContentPage
    {
        /// <summary>
        /// The inactivity timer that every keyboard command resets.
        /// </summary>
        private readonly ITimer _timer;

        private IEnumerable<Country> _countries;

		private IEnumerable<Grouping<string, Country>> _countriesGrouped;

        private string _searchTerm;

        /// <summary>
        /// Built in code rather than XAML, so OnSizeAllocated can move it between a row and a
        /// column on rotation.
        /// </summary>
        private AlphaNumericKPRotatoryView keyboard;

		public IEnumerable<Country> Countries
        {
            get
            {
                return _countries;
            }
            protected set
            {
                _countries = value;

                OnPropertyChanged(nameof(Countries));
            }
        }

		public IEnumerable<Grouping<string, Country>> CountriesGrouped
        {
            get
            {
                return _countriesGrouped;
            }
            protected set
            {
                _countriesGrouped = value;

                OnPropertyChanged(nameof(CountriesGrouped));
            }
        }

        public string SearchTerm
        {
            get
            {
                return _searchTerm;
            }
            set
            {
                _searchTerm = value;
                OnPropertyChanged(nameof(SearchTerm));
            }
        }

        public ICommand AddCharCommand { get; protected set; }

        public ICommand DeleteCharCommand { get; protected set; }
        
        public SelectCountryPage(ITimer timer)
        {
            _timer = timer;
            _searchTerm = "";
            // InitializeComponent must run before labelSearch and gridMainFrame are used; the
            // commands are created before BindingContext is set in OnAppearing.
            InitializeComponent();
            InitializeKeyboardCommands();

            labelSearch.FontSize = DependencyService.Get<IFontSize>().GetMediumSize();

            // A new dictionary replaces any page-level resources; the two font sizes come from the
            // platform font service.
            Resources = new ResourceDictionary();
            Resources.Add("TitleFontSize", DependencyService.Get<IFontSize>().GetLargeSize());
            Resources.Add("ItemFontSize", DependencyService.Get<IFontSize>().GetPlusSize());
            
            keyboard = new AlphaNumericKPRotatoryView();
            gridMainFrame.Children.Add(keyboard);
            App.Initializer.MainNavigation.PushTimeout(this);

        }

        /// <summary>
        /// Both commands need Countries, which OnAppearing loads, before a filter can run.
        /// </summary>
        private void InitializeKeyboardCommands()
        {
            AddCharCommand = new Command<string>(async value => {
                SearchTerm += value;
                var term = SearchTerm;
                var grouped = await Task.Run(() => GroupCountries(term));
                // The grouping applies only if no key press changed the term while it ran.
                // Example: with F then R typed quickly, if the F grouping finishes last, F no
                // longer equals FR and that result is dropped.
                if (term == SearchTerm)
                    CountriesGrouped = grouped;
                _timer.Reset();
            });

            DeleteCharCommand = new Command<string>(async value => {
                // With an empty term nothing is regrouped, though the timer is still reset.
                if (SearchTerm.Length > 0)
                {
                    // CLR clears the whole term; any other value drops one trailing character, so
                    // FRA becomes FR.
                    if (value == "CLR")
                    {
                        SearchTerm = "";
                    }
                    else
                    {
                        SearchTerm = SearchTerm.Substring(0, SearchTerm.Length - 1);
                    }
                    var term = SearchTerm;
                    var grouped = await Task.Run(() => GroupCountries(term));
                    if (term == SearchTerm)
                        CountriesGrouped = grouped;
                }
                _timer.Reset();
            });
        }

        private void SortCountries()
        {
            CountriesGrouped = GroupCountries(SearchTerm);
        }

        /// <summary>
        /// Names are upper-cased before matching but the term is not, so only a term without
        /// lowercase letters can match; an empty term keeps every country. Sorting before grouping
        /// keeps names in order within each group and orders the groups by their first name.
        /// </summary>
        private List<Grouping<string, Country>> GroupCountries(string term)
        {
            return new List<Grouping<string, Country>>(Countries
                                                                .OrderBy(country => country.Name)
                                                                .Where(country => country.Name.ToUpper().Contains(term))
                                                                .GroupBy(country => country.NameSort)
                                                                .Select(countryGroup => new Grouping<string, Country>(countryGroup.Key, countryGroup)));
        }

        protected async override void OnAppearing()
        {
            base.OnAppearing();
            // Yielding first lets the page appear before the database load starts; BindingContext
            // is set only after Countries and CountriesGrouped are filled.
            await Task.Yield();
            await Task.Run(() => {
                Countries = App.Initializer.Database.GetCountriesInProducts();
                SortCountries();
            });
            BindingContext = this;
        }

        /// <summary>
        /// The grid's rows and columns are rebuilt on every size change. In portrait (height
        /// greater than width) there is one column, the list takes 65 parts and the keyboard the
        /// bottom 35. In landscape, for example 800 by 480, the keyboard takes the right 40 of 100
        /// column parts.
        /// </summary>
        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);

            var isPortrait = (height > width);

            for (int r = gridMainFrame.RowDefinitions.Count - 1; r >= 0; r--)
                gridMainFrame.RowDefinitions.RemoveAt(r);

            for (int c = gridMainFrame.ColumnDefinitions.Count - 1; c >= 0; c--)
                gridMainFrame.ColumnDefinitions.RemoveAt(c);

            if (isPortrait)
            {
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition {Width = new GridLength(100,GridUnitType.Star)});

                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(65, GridUnitType.Star) });

                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(35, GridUnitType.Star) });

                keyboard.Orientation = Orientation.Portrait;

                Grid.SetColumn(keyboard, 0);
                Grid.SetRow(keyboard, 1);
            }
            else
            {
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(60, GridUnitType.Star) });

                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(40, GridUnitType.Star) });

                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(100, GridUnitType.Star) });

                keyboard.Orientation = Orientation.Lanscape;

                Grid.SetColumn(keyboard, 1);
                Grid.SetRow(keyboard, 0);
            }

            RotationHelper.FixToolBar(isPortrait, rootLayout);
        }

        public void OnItemSelected(object sender, ItemTappedEventArgs args)
        {

            // The country comes from the list's SelectedItem, which is cleared at the end so the
            // same row can be tapped again.
            var productsCollection = new CountryProduct(App.Initializer.Database, (listCountries.SelectedItem as Country).CountryCode3);

            if (productsCollection.Products.Count() > 1)
            {
                Application.Current.MainPage = new ProductSelectPage(productsCollection, (listCountries.SelectedItem as Country).Name);
            }
            else
            {
                // This branch expects at least one product; with none, ElementAt(0) throws.
                var viewList = productsCollection.Products.ElementAt(0);

                if (viewList is Product)
                {
                    Application.Current.MainPage = new PurchaseDetailsPage(viewList as Product);
                }
                else if (viewList is ProductGrouper)
                {
                    // A single grouper opens its grouped products with an empty title instead of
                    // the country name.
                    Application.Current.MainPage = new ProductSelectPage(new GroupedProducts(App.Initializer.Database, (viewList as ProductGrouper).GrouperId), "");
                }
            }

            listCountries.SelectedItem = null;
        }
	}
}
