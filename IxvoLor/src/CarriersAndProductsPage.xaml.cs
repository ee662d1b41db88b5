/*
 * Lists either products (with their groupers) or carriers of one product type in a grid, and lets
 * the user switch between these two filters with a single button. The last choice is remembered in
 * preferences, under a key built from the product type. The constructor builds the filter list and
 * sets up resources and styles, then InitializePreferences restores the stored filter and calls
 * SelectFilterByIndex, which loads Data. Tapping an item replaces the app's main page with a page
 * for that carrier, product or grouper. Loaded items are disposed when the data is reloaded and
 * when the page disappears.
 */
using System;
using System.Collections.Generic;
using Xamarin.Forms;
using System.Linq;

namespace IxvoLor
{        public partial class CarriersAndProductsPage : ContentPage
    {
        /// <summary>
        /// Key under which the enum value of the selected filter is stored; the getter throws until
        /// the constructor assigns it, so every preference read or write must happen after that
        /// assignment.
        /// </summary>
        public string LastSelectedFilterFullKey
        {
            get
            {
                if (_lastSelectedFilterFullKey == null)
                {
                    throw new Exception("You have to initialize this propeorty on class constructor as ProductType+lastSelectedFilterSufixKey");
                }
                return _lastSelectedFilterFullKey;
            }
            set { _lastSelectedFilterFullKey = value; }
        }
        private string lastSelectedFilterSufixKey;
        private string _lastSelectedFilterFullKey;
        public CarrierAndProductFilter SelectedFilter { get; set; }
        /// <summary>
        /// Backing list for FilterController; assigning it directly, as the constructor does,
        /// raises no change notification.
        /// </summary>
        public List<CarrierAndProductFilter> _filterController;
        /// <summary>
        /// The list is replaced as a whole rather than edited in place, so that every selection
        /// raises PropertyChanged through this setter.
        /// </summary>
        public List<CarrierAndProductFilter> FilterController
        {
            get => _filterController;
            set
            {
                _filterController = value;
                OnPropertyChanged();
            }
        }
        public System.Windows.Input.ICommand DeliveryClickCommand { get; protected set; }
        public IEnumerable<BaseClass> Data { get; set; }
        public ProductType_Old PageProductType { get; private set; }

        /// <summary>
        /// Position of the active filter in FilterController; with the two filters built in the
        /// constructor it is 0 for Products and 1 for Carriers.
        /// </summary>
        public int selectedIndex { get; private set; }

        public CarriersAndProductsPage(ProductType_Old type, string title)
        {
            lastSelectedFilterSufixKey = "carriers_products_by_product_type";
            // Carriers starts out marked as selected, but the first SelectFilterByIndex call still
            // runs because Data is null at that point.
            _filterController = new List<CarrierAndProductFilter>
            {
                new CarrierAndProductFilter(Resx.AppResource.Products, Resx.AppResource.Show_Providers, false, CarriersAndProductsFilters.Products),
                new CarrierAndProductFilter(Resx.AppResource.Carriers, Resx.AppResource.Show_Products, true, CarriersAndProductsFilters.Carriers)
            };
            InitializeComponent();
            // Each product type gets its own key, the type name followed by the suffix, so the
            // remembered filter is kept per type.
            LastSelectedFilterFullKey = type.ToString() + lastSelectedFilterSufixKey;
            // Replaces the whole resource dictionary, so it must come before CreateStyles and the
            // FontMedium assignment, which add entries to it; moving it later would drop those
            // entries.
            Resources = new ResourceDictionary
            {
                { "FiltersFontSize", DependencyService.Get<IFontSize>().GetSmallSize()}
            };
            PageProductType = type;
            Title = title;
            header.Title = title;
            CreateStyles();
            // Relies on LastSelectedFilterFullKey and the filter list, which are both set above.
            InitializePreferences(type);

            Resources["FontMedium"] = DependencyService.Get<IFontSize>().GetMediumSize();
             App.Initializer.MainNavigation.PushTimeout(this);
        }

        public void InitializePreferences(ProductType_Old type)
        {
            // -1 is the default returned when nothing has been stored under this key yet.
            var lastSelectedFilter = App.Initializer.Preferences.Get(LastSelectedFilterFullKey, -1);
            selectedIndex = 0;
            if (lastSelectedFilter == -1)
            {
                // On a first visit this falls back to the Products filter, index 0 in the
                // constructor's list, and stores its enum value so that later visits take the else
                // branch.
                selectedIndex = FilterController.FindLastIndex(x => x.Filter == CarriersAndProductsFilters.Products);
                App.Initializer.Preferences.Put(LastSelectedFilterFullKey, (int)CarriersAndProductsFilters.Products);
            }
            else
            {
                // Maps the stored enum value back to a list position; the search compares filter
                // values, not positions.
                selectedIndex = FilterController.FindLastIndex(x => (int)x.Filter == lastSelectedFilter);
            }
            SelectFilterByIndex(selectedIndex);
        }

        private void OnFilterButtonClicked(object sender, EventArgs args)
        {
            // Cycles through the filters: with two entries, 0 becomes 1 and 1 wraps back to 0.
            selectedIndex = (selectedIndex + 1) % FilterController.Count;
            // The preference below is written only after the filter has been selected.
            SelectFilterByIndex(selectedIndex);
            App.Initializer.Preferences.Put(LastSelectedFilterFullKey, (int)FilterController[selectedIndex].Filter);
        }

        public void SelectFilterByIndex(int selected)
        {
            
                // Skips reloading when the chosen filter is already active and its data is loaded;
                // while Data is null the load always runs.
                if (FilterController[selected].Selected && Data!=null)
                    return;
                // Copies every filter as unselected and then marks one, so exactly one entry is
                // selected; the new list instance triggers the FilterController notification.
                var newFilters = FilterController.Select(x => new CarrierAndProductFilter(x.Name, x.ViewName, false, x.Filter)).ToList();
                newFilters[selected].Selected = true;
                SelectedFilter = newFilters[selected];
                FilterController = newFilters;
                OnPropertyChanged("SelectedFilter");
                switch (FilterController[selected].Filter)
                {
                    case CarriersAndProductsFilters.Products:
                        // Items of the previous Data are disposed before they are replaced by the
                        // new query result.
                        DisposeAll();
                        Data = App.Initializer.Database.CombineProductsAndGroupers(App.Initializer.Database.GetReloadProducts(PageProductType));
                        break;
                    case CarriersAndProductsFilters.Carriers:
                        DisposeAll();
                        Data = App.Initializer.Database.GetCategoryCarriers(PageProductType);
                        break;
                }
                // Data is a plain auto-property, so the change must be announced by hand for
                // bindings to see the new items.
                OnPropertyChanged("Data");

           
        }

        /// <summary>
        /// Builds four button styles and stores them in Resources under FilterStyle,
        /// FilterFloatingStyle, SelectedStyle and UnselectedStyle; the selected and unselected
        /// styles differ only in text and background colour.
        /// </summary>
        public void CreateStyles()
        {
            Style selectedstyle = new Style(typeof(Button))
            {
                Setters = {
                    new Setter { Property = Button.FontSizeProperty, Value = DependencyService.Get<IFontSize>().GetSmallSize() },
                    new Setter { Property = Button.TextColorProperty, Value = Color.Gray },
                    new Setter { Property = Button.BorderColorProperty , Value= Color.FromHex("#d6d6d6") },
                    new Setter { Property = Button.BackgroundColorProperty , Value= Color.White },
                    new Setter { Property = Button.BorderWidthProperty , Value= 1 },
                    new Setter { Property = Button.BorderRadiusProperty , Value= 2 },
                    new Setter { Property = Button.FontAttributesProperty , Value= FontAttributes.Bold },
                    new Setter { Property = Button.VerticalOptionsProperty , Value= LayoutOptions.Center },

                }
            };

            Style unSelectedstyle = new Style(typeof(Button))
            {
                Setters = {
                    new Setter { Property = Button.FontSizeProperty, Value = DependencyService.Get<IFontSize>().GetSmallSize() },
                    new Setter { Property = Button.TextColorProperty, Value = Color.FromHex("#3a3a3a") },
                    new Setter { Property = Button.BorderColorProperty , Value= Color.FromHex("#d6d6d6") },
                    new Setter { Property = Button.BackgroundColorProperty , Value= Color.FromHex("#F3FFBD") },
                    new Setter { Property = Button.BorderWidthProperty , Value= 1 },
                    new Setter { Property = Button.BorderRadiusProperty , Value= 2 },
                    new Setter { Property = Button.FontAttributesProperty , Value= FontAttributes.Bold },
                    new Setter { Property = Button.VerticalOptionsProperty , Value= LayoutOptions.Center },


                }
            };
            Style filterButtonStyle = new Style(typeof(Button))
            {
                Setters = {
                    new Setter { Property = Button.FontSizeProperty, Value = DependencyService.Get<IFontSize>().GetMediumSize() },
                    new Setter { Property = Button.TextColorProperty, Value = Color.Black },
                    new Setter { Property = Button.BorderColorProperty , Value= Color.Black },
                    new Setter { Property = Button.BackgroundColorProperty , Value= Color.White },
                    new Setter { Property = Button.BorderWidthProperty , Value= 1 },
                    new Setter { Property = Button.BorderRadiusProperty , Value= 4 },
                    new Setter { Property = Button.FontAttributesProperty , Value= FontAttributes.Bold },
                    new Setter { Property = Button.VerticalOptionsProperty , Value= LayoutOptions.Center },


                }
            };
            Style filterButtonStyle2 = new Style(typeof(Button))
            {
                Setters = {
                    new Setter { Property = Button.FontSizeProperty, Value = DependencyService.Get<IFontSize>().GetSmallSize() },
                    new Setter { Property = Button.TextColorProperty, Value = Color.White },
                    new Setter { Property = Button.BorderColorProperty , Value= Color.FromHex("22303D") },
                    new Setter { Property = Button.BackgroundColorProperty , Value= Color.FromHex("2c3d50") },
                    new Setter { Property = Button.BorderWidthProperty , Value= 2 },
                    new Setter { Property = Button.BorderRadiusProperty , Value= 4 },
                    new Setter { Property = Button.FontAttributesProperty , Value= FontAttributes.Bold },
                }
            };
            Resources["FilterStyle"] = filterButtonStyle;
            Resources["FilterFloatingStyle"] = filterButtonStyle2;
            Resources["SelectedStyle"] = selectedstyle;
            Resources["UnselectedStyle"] = unSelectedstyle;
        }

        /// <summary>
        /// Picks the next page from the runtime type of the tapped item and installs it as
        /// Application.Current.MainPage, replacing the whole page instead of pushing onto
        /// navigation. Items of any other type are ignored, and a null carrier or grouper name
        /// becomes an empty title.
        /// </summary>
        private void OnItemSelected(object sender, XLabs.GridEventArgs<object> e)
        {
            if (e.Value is Carrier)
            {
                Carrier carrier = e.Value as Carrier;
                Application.Current.MainPage = new ProductSelectPage(new CarrierProduct(App.Initializer.Database, carrier, PageProductType), carrier.Name ?? "");
            }
            else if (e.Value is Product)
            {
                Application.Current.MainPage = new PurchaseDetailsPage(e.Value as Product);
            }
            else if (e.Value is ProductGrouper)

            {
                var val = e.Value as ProductGrouper;
                Application.Current.MainPage = new ProductSelectPage(new GroupedProducts(App.Initializer.Database, val.GrouperId), val.Name ?? "");
            }
        }

        /// <summary>
        /// Disposes the loaded items whenever the page leaves the screen; Data keeps referring to
        /// them afterwards.
        /// </summary>
        protected override void OnDisappearing()
        {
            
            base.OnDisappearing();
            DisposeAll();
        }
        public void DisposeAll()
        {
            // Before the first load there is nothing to release.
            if (Data == null)
                return;
            foreach(var item in Data)
            {
                item.Dispose();
            }
        }

        protected override void OnAppearing()
        {
            base.OnAppearing();
            // The page binds to itself only when no context was supplied, so a BindingContext set
            // from outside is kept.
            if (BindingContext == null)
            {
                BindingContext = this;
            }
        }

        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);

            // A square size counts as landscape because the test is strictly greater.
            bool isPortrait = height > width;
            if (isPortrait)
            {
                gridView.Orientation = XLabs.Forms.Controls.Orientation.Portrait;
                // Row 0 gets 10 star units in portrait and 12 in landscape, relative to the grid's
                // other rows.
                gridMainFrame.RowDefinitions[0].Height = new GridLength(10,GridUnitType.Star);
            }
            else
            {
                gridView.Orientation = XLabs.Forms.Controls.Orientation.Lanscape;
                gridMainFrame.RowDefinitions[0].Height = new GridLength(12, GridUnitType.Star);
            }
            RotationHelper.FixToolBar(isPortrait, rootLayout);
        }

    }
}
