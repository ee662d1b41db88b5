/*
 * Builds the app's home screen. It lays out tappable product images as a horizontal strip for
 * landscape and as a grid for portrait, and switches between the two layouts whenever the page
 * size changes. Each tile or button tap goes to another page by replacing
 * Application.Current.MainPage, and OnImageTapped chooses the destination from the tapped
 * product's fields. The constructor sets up fonts and timeout registration, optionally puts a
 * promotion tile first, then builds both scrollers from the same product list. The admin button
 * checks a cashier code, then a merchant password, in a modal before opening settings.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using IxvoLor.Resx;
using SQLite;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using Acr.UserDialogs;
using Newtonsoft.Json;
using static Xamarin.Forms.Device;
using IxvoLor.Interfaces;
using System.Globalization;

namespace IxvoLor
{
    public partial class HomePage : ContentPage
    {
        //TopProduct Class that contain the list of all the products figured in Home Screen
        private readonly TopProduct topProducts;

        /// <summary>
        /// Backing list for ScreenDistribution; it stays null until the getter first reads it.
        /// </summary>
        private List<HomeScreenItem> _screenDistribution;
        /// <summary>
        /// Search and administration start visible; the shopping car and demo flags start false
        /// until OnAppearing sets them.
        /// </summary>
        private bool _showSearch = true;
        private bool _showAdministration = true;
        private bool _showShopingCar;
        private bool _isDemoMode;
        public List<HomeScreenItem> ScreenDistribution
        {
            get
            {
                // Lazy creation: the tile list is built on the first read and reused afterwards,
                // unless the setter replaces it.
                if (_screenDistribution == null)
                {
                    _screenDistribution = GetScreenDistribution();
                }

                return _screenDistribution;
            }
            set
            {
                _screenDistribution = value;
                // The page is its own BindingContext, so the change notification is what makes
                // XAML bindings refresh.
                OnPropertyChanged(nameof(ScreenDistribution));
            }
        }

        public bool ShowSearch
        {
            get => _showSearch;
            set
            {
                _showSearch = value;
                // Raises the same notification as nameof(ShowSearch) would; the string must match
                // the property name for bindings to update.
                OnPropertyChanged("ShowSearch");
            }
        }

        public bool ShowAdministration
        {
            get => _showAdministration;
            set
            {
                _showAdministration = value;
                OnPropertyChanged(nameof(ShowAdministration));
            }
        }

        public bool ShowShopingCar
        {
            get => _showShopingCar;
            set
            {
                _showShopingCar = value;
                OnPropertyChanged(nameof(ShowShopingCar));
            }
        }

        public bool IsDemoMode
        {
            get => _isDemoMode;
            set
            {
                _isDemoMode = value;
                OnPropertyChanged(nameof(IsDemoMode));
            }
        }

        public HomePage()
        {
            topProducts = new TopProduct
            {
            };
            InitializeComponent();
            // Exactly one of the two language controls is visible: EnglishUI1 shows whenever the
            // UI language is anything but en-US, and SpanishUI1 shows only when EnglishUI1 is
            // hidden.
            EnglishUI1.IsVisible = (App.Initializer.UIlanguage == "en-US") ? false : true;
            SpanishUI1.IsVisible = EnglishUI1.IsVisible ? false : true;

            // Font sizes come from the platform IFontSize service, so label sizes depend on the
            // device.
            labelSelectCategory.FontSize = DependencyService.Get<IFontSize>().GetLargeSize();
            labelRegister.FontSize = DependencyService.Get<IFontSize>().GetPlusSize();

            //Adding Resource Sizes.
            Resources = new ResourceDictionary();
            // These keys are looked up by name, so renaming one here needs the same change
            // wherever the key is referenced. The dictionary is replaced after
            // InitializeComponent, so only these three entries remain in it.
            Resources.Add("MediumFontSize", DependencyService.Get<IFontSize>().GetMediumSize());
            Resources.Add("LargeFontSize", DependencyService.Get<IFontSize>().GetLargeSize());
            Resources.Add("PlusFontSize", DependencyService.Get<IFontSize>().GetPlusSize());

            // Registers this page with the main navigation's timeout handling as soon as it is
            // built; OnAppearing registers it again each time it is shown.
            App.Initializer.MainNavigation.PushTimeout(this);

            // Set before the scrollers are built, so the bound properties resolve against this
            // page.
            BindingContext = this;

            // The promotion tile is inserted at index 0 before either scroller is built, so it
            // appears first in both layouts. Only its Code is set, which is why OnImageTapped
            // tests the code before any other field.
            if (Preference.ShowPromotions)
            {
                topProducts.Products.Insert(0, new Product
                {
                    Code = Preference.PromotionCode
                });
            }

            // Both layouts are built up front from the same list; OnSizeAllocated only toggles
            // which one is visible.
            BuildTopProductsScrollerLandscape();
            BuildTopProductsScrollerPortrait();
        }

        private void BuildTopProductsScrollerLandscape()
        {
            var stackLayoutTopproducts = new StackLayout()
            {
                Orientation = StackOrientation.Horizontal,
                HorizontalOptions = new LayoutOptions()
                {
                    Alignment = LayoutAlignment.Fill,
                    Expands = true
                },
                Padding = new Thickness(5, 5, 5, 5)
            };

            stackLayoutTopproducts.Children.Clear(); //Clear out all the products inside the stackLayout

            // With no device identifier the landscape strip holds only a serial number entry
            // button and no product images. The portrait grid does not make this check.
            if (String.IsNullOrEmpty(App.Initializer.DeviceIdentifier))
            {
                Button buttonRegisterSerialNumber = new Button { Text = " Enter Serial Number " };

                buttonRegisterSerialNumber.Clicked += (sender, e) =>
                {
                    // Opens the serial number form as a modal over this page instead of replacing
                    // MainPage.
                    Navigation.PushModalAsync(new ContentPage
                    {
                        Content = new SerialNumberView()
                    });
                };

                stackLayoutTopproducts.Children.Add(buttonRegisterSerialNumber);
            }
            else
            {
                foreach (var prod in topProducts.Products)
                {
                    // The product object is kept in Tag so the shared tap handler can recover it
                    // from the sender.
                    var image = new TapableImage
                    {
                        Source = ImagePathHelper.DownloadedImagePath(ImagePathHelper.ProductImageName(prod.Code), true),
                        Tag = prod
                    };

                    image.Tapped += OnImageTapped;

                    stackLayoutTopproducts.Children.Add(image);
                }
            }
            //Initialize the ScrollView that contain the images of the Top Products
            scrollTPLandscape.Content = stackLayoutTopproducts;
        }

        private void BuildTopProductsScrollerPortrait()
        {
            // Tile size scales inversely with screen density. For example, density 2 gives 120 by
            // 74 (148 / 2).
            int columnWidth = (int)(240 / App.ScreenDensity);
            int rowHeight = (int)(148 / App.ScreenDensity);

            var gridTopProducts = new Grid
            {
                Padding = new Thickness
                {
                    Left = 5,
                    Bottom = 5,
                    Right = 5,
                    Top = 5
                },
                HorizontalOptions = new LayoutOptions
                {
                    Alignment = LayoutAlignment.Fill,
                    Expands = false
                },
                VerticalOptions = new LayoutOptions
                {
                    Alignment = LayoutAlignment.Fill,
                    Expands = false
                }
            };

            // As many columns fit across the shorter screen side. Example: a shorter side of 720
            // and a width of 120 give 6 columns.
            int columnCount = (int)Math.Truncate((double)Math.Min(App.ScreenWidth, App.ScreenHeight) / columnWidth);
            for (var i = 0; i < columnCount; i++)
            {
                // Every column gets the same star weight, 100 / columnCount in integer division
                // (16 for 6 columns), so all columns share the width equally.
                gridTopProducts.ColumnDefinitions.Add(new ColumnDefinition
                {
                    Width = new GridLength(100 / columnCount, GridUnitType.Star)
                });
            }

            // Enough rows to hold every product. For example, 8 products in 6 columns give ceil(8
            // / 6) = 2 rows.
            int rowCount = (int)Math.Ceiling((double)topProducts.Products.Count / (double)columnCount);
            for (var i = 0; i < rowCount; i++)
            {
                gridTopProducts.RowDefinitions.Add(new RowDefinition
                {
                    Height = GridLength.Star
                });
            }

            int z = 0;
            foreach (var prod in topProducts.Products)
            {
                var image = new TapableImage()
                {
                    Aspect = Aspect.Fill,
                    VerticalOptions = new LayoutOptions
                    {
                        Alignment = LayoutAlignment.Start,
                        Expands = false
                    },
                    Source = ImagePathHelper.DownloadedImagePath(ImagePathHelper.ProductImageName(prod.Code), true),
                    WidthRequest = columnWidth,
                    HeightRequest = rowHeight,
                    Tag = prod
                };

                image.Tapped += OnImageTapped;

                // Fills the grid row by row from the running index. Index 7 with 6 columns goes to
                // column 7 % 6 = 1, row 7 / 6 = 1.
                gridTopProducts.Children.Add(image,
                    (int)z % columnCount, (int)z / columnCount);

                z++;
            }

            //Initialize the ScrollView that contain the images of the Top Products
            scrollTPPortrait.Content = gridTopProducts;
        }

        void OnImageTapped(object sender, EventArgs e)
        {
            // The sender is a tile built by one of the two scroller builders, whose Tag holds its
            // Product.
            Product product = (sender as TapableImage).Tag as Product;

            // The checks run in order: promotion code first, then category 250 by type id, then
            // SIM activation by carrier name; anything else opens the purchase details page.
            // Within the category and SIM branches, an unlisted type id or carrier name matches no
            // case and the page stays as it is.
            if (product.Code == Preference.PromotionCode)
            {
                Application.Current.MainPage = new PromotionsPage();
            }
            else if (product.CategoryId == 250)
            {
                switch (product.TypeId)
                {
                    case 241: //Wallet Replenish
                        Application.Current.MainPage = new ReplenishPage(App.Initializer.Database, App.Initializer.TimeoutTimer, product);
                        break;
                    case 242:
                        Application.Current.MainPage = new PayDocumentPage(App.Initializer.Database, App.Initializer.TimeoutTimer, product);
                        break;
                }
            }
            else if (product.TransactionType == "SIM_ACTIVATION")
            {
                // The carrier name is looked up from the local database, and the switch matches it
                // exactly, case included.
                var providerName = App.Initializer.Database.GetCarrierNameById(product.CarrierId);

                switch (providerName)
                {
                    case "ATT":
                        Application.Current.MainPage = new ActivationGeneralInfoATT(product);
                        break;
                    case "BLACK WIRELESS":
                    case "MANGO WIRELESS":
                        Application.Current.MainPage = new ActivationGeneralInfo(product);
                        break;
                }
            }
            else
            {
                Application.Current.MainPage = new PurchaseDetailsPage(product);
            }
        }

        private void OnDomesticTopUpClicked(object sender, EventArgs args)
        {
            Application.Current.MainPage = new CarriersAndProductsPage(ProductType_Old.DomesticTopup, AppResource.Wireless_Topup);
        }

        private void OnInternationalTopUpClicked(object sender, EventArgs args)
        {
            Application.Current.MainPage = new CarriersAndProductsPage(ProductType_Old.InternationalTopup, AppResource.International_Topup);
        }

        private async void OnTollsClicked(object sender, EventArgs args)
        {
            if (!App.Initializer.TollsEnabled)
            {
                // Shown when the account flag is off; the user stays on the home page.
                await UserDialogs.Instance.AlertAsync("This service is not enabled on your account.  To enable your account, please call support at 555-555-0100.", "Tolls");
            }
            else
            {
                Application.Current.MainPage = new ProductSelectPage(
                new BillPaymentTolls(App.Initializer.Database),
                AppResource.Bill_Payment_Tolls);
            }
        }

        private void OnLongDistanceClicked(object sender, EventArgs args)
        {
            Application.Current.MainPage = new CardTypePage();
        }

        private void OnPromoClicked(object sender, EventArgs args)
        {
            Application.Current.MainPage = new PromotionsPage();
        }

        private async void OnBillPaymentClicked(object sender, EventArgs args)
        {
            if (!App.Initializer.BillPaymentEnabled)
            {
                await UserDialogs.Instance.AlertAsync("This service is not enabled on your account.  To enable your account, please call support at 555-555-0100.", "Bill Payment");
            }
            else
            {
                Application.Current.MainPage = new BPCategoriesPage();
            }
        }

        private void OnTopUpCountryClicked(object sender, EventArgs args)
        {
            Application.Current.MainPage = new SelectCountryPage(App.Initializer.TimeoutTimer);
        }

        protected override void OnAppearing()
        {
            base.OnAppearing();

            // A null terminal flag counts as false, which hides the shopping car.
            ShowShopingCar = App.Initializer.IsCloverTerminal ?? false;

            // Clears and re-registers the timeout each time the page is shown, so returning to the
            // home screen starts from this page.
            App.Initializer.MainNavigation.ClearTimeout();
            App.Initializer.MainNavigation.PushTimeout(this);

            // Exactly one of the two headline labels is visible, depending on registration state.
            labelSelectCategory.IsVisible = App.Initializer.IsRegistered;
            labelRegister.IsVisible = !App.Initializer.IsRegistered;

            // Demo mode is on if either of the two demo preferences is set.
            IsDemoMode = App.Initializer.Preferences.Get(Preference.DemoMode, false) || App.Initializer.Preferences.Get(Preference.DemoModeWithInternet, false);
        }

        protected override void OnDisappearing()
        {
            base.OnDisappearing();
            // Requests a collection of generations 0 and 1 after leaving the page.
            GC.Collect(1);
        }

        private void OnCreateAccountClicked(object sender, EventArgs args)
        {
            Application.Current.MainPage = App.Initializer.GetRegistrationController.ContinueRegistration();
        }

        private void OnSearchClicked(object sender, EventArgs args)
        {
            Application.Current.MainPage = new GeneralSearchPage("", App.Initializer.TimeoutTimer);
        }

        private void OnCheckClicked(object sender, EventArgs args)
        {
            Application.Current.MainPage = new PendingOrdersPage(App.Initializer.TimeoutTimer);
        }

        private void OnEnglishButtonClicked(object sender, EventArgs args)
        {
            // The locale is set before a new HomePage is built, so the new page's constructor and
            // OnSizeAllocated read strings and language visibility in the new language.
            DependencyService.Get<ILocalise>().SetLocale(new System.Globalization.CultureInfo("en-US"));

            App.Initializer.UIlanguage = "en-US";

            Application.Current.MainPage = new HomePage();
        }

        private void OnSpanishButtonClicked(object sender, EventArgs args)
        {
            DependencyService.Get<ILocalise>().SetLocale(new System.Globalization.CultureInfo("es-US"));

            App.Initializer.UIlanguage = "es-US";

            Application.Current.MainPage = new HomePage();
        }

        private async void OnAdminButtonClicked(object sender, EventArgs args)
        {
            var settingsPage = new SettingsPage();

            await Navigation.PushModalAsync(
                new AuthorizationPage(
                    AppResource.Cashier_Number_or_Password,
                    0,
                    false,
                    true,
                    true,
                    "Authorization",
                    KeyboardFace.Numeric)
                {
                    DataEnteredCommand = new Command(async values =>
                    {
                        // The loading dialog is disposed when this block ends, including on the
                        // early return, so it never outlives the check.
                        using (UserDialogs.Instance.Loading("Authorizing ..."))
                        {
                            // The list from the authorization page holds that page at index 0 and
                            // the entered code at index 1; ValidateMerchantPassword relies on the
                            // same layout.
                            var password = (values as List<object>)[1] as string;

                            // Codes are accepted in this order: a fixed code when the database has
                            // no cashiers, then any code that matches a stored cashier, and only
                            // then the merchant password check.
                            if (!App.Initializer.Database.CashiersAvailable() && password == "1234")
                            {
                                settingsPage.CashierNumber = password;
                            }
                            else if (App.Initializer.Database.GetCashier(password) != null)
                            {
                                settingsPage.CashierNumber = password;
                            }
                            else
                            {
                                bool IsPWDValid = await ValidateMerchantPassword(values as List<object>);

                                if (IsPWDValid)
                                {
                                    // A null cashier number marks that access came from the
                                    // merchant password rather than a cashier code.
                                    settingsPage.CashierNumber = null;
                                }
                                else
                                {
                                    // On a failed password the modal is not popped, so the user
                                    // stays on the authorization page and can try again.
                                    return;
                                }
                            }
                        }
                        // Runs only after a successful check; the modal is closed first, then
                        // settings replaces the main page.
                        await Navigation.PopModalAsync();
                        Application.Current.MainPage = settingsPage;
                    }),
                }, false);

        }

        private async Task<bool> ValidateMerchantPassword(List<Object> parameters)
        {
            MerchantPassword MerchantPwdObj = new MerchantPassword();

            // The check is awaited, and only then is IsPasswordValid read.
            await MerchantPwdObj.VerifyPasswordV2((parameters[1] as string));

            if (!MerchantPwdObj.IsPasswordValid)
            {
                await Application.Current.MainPage.DisplayAlert("ERROR", AppResource.PasswordIncorrect, "OK");
                (parameters[0] as AuthorizationPage).InputData = "";
                return false;
            }
            return true;
        }

        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);

            // Orientation is judged only from the allocated size; a square size counts as
            // landscape.
            var isPortrait = width < height;

            if (isPortrait)
            {
                portraitLayout.IsVisible = true;
                landscapeLayout.IsVisible = false;
                // The culture is refreshed before the strings are read, so the labels follow the
                // locale set by the language buttons. Portrait uses the short forms of the two
                // titles.
                AppResource.Culture = DependencyService.Get<ILocalise>().GetCurrentCultureInfo(); // set the RESX for language translations.
                labelSelectCategory.Text = AppResource.HomePage_Title1_short;
                labelRegister.Text = AppResource.HomePage_Title3_short;
            }
            else
            {
                portraitLayout.IsVisible = false;
                landscapeLayout.IsVisible = true;
                AppResource.Culture = DependencyService.Get<ILocalise>().GetCurrentCultureInfo(); // set the RESX for language translations.
                labelSelectCategory.Text = AppResource.HomePage_Title1;
                labelRegister.Text = AppResource.HomePage_Title3;
            }
        }

        private List<HomeScreenItem> GetScreenDistribution()
        {
            // The order of the tiles here is the order in which they are listed in
            // ScreenDistribution.
            var screenDistribution = new List<HomeScreenItem>();

            screenDistribution.Add(new HomeScreenItem(
                ImageSource.FromResource("HOME_TOPUP_HOR"),
                OnDomesticTopUpClicked));

            screenDistribution.Add(new HomeScreenItem(
                ImageSource.FromResource("HOME_INTL_TOPUP_HOR"),
                OnInternationalTopUpClicked));

            screenDistribution.Add(new HomeScreenItem(
                ImageSource.FromResource("HOME_LD_HOR"),
                OnLongDistanceClicked));

            screenDistribution.Add(new HomeScreenItem(
                ImageSource.FromResource("HOME_TOPUP_COUNTRY_HOR"),
                OnTopUpCountryClicked));

            screenDistribution.Add(new HomeScreenItem(
                ImageSource.FromResource("HOME_PROMO_HOR"),
                OnPromoClicked));

            screenDistribution.Add(new HomeScreenItem(
                ImageSource.FromResource("HOME_TOLL_HOR"),
                OnTollsClicked));

            return screenDistribution;
        }

        /// <summary>
        /// Pairs a tile image with the handler run when it is tapped; GetScreenDistribution builds
        /// these from the page's click handlers.
        /// </summary>
        public class HomeScreenItem
        {
            public ImageSource ImgSource { get; set; }
            public TapEventHandler TapEvent { get; set; }
            public HomeScreenItem(ImageSource imgSource, TapEventHandler tapEvent)
            {
                ImgSource = imgSource;
                TapEvent = tapEvent;
            }
        }
    }
}
