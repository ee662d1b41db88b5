/*
 * Runs the settings menu. Each navigation handler calls PushTimeout on this page and then replaces
 * Application.Current.MainPage with the chosen page, instead of pushing it onto a navigation
 * stack. CashierNumber drives the derived IsAdministrator flag used by bindings, and it is passed
 * on to the information and reports pages. The update button asks for confirmation before running
 * the app's updaters, and OnSizeAllocated collapses one grid row in landscape.
 */
using System;
using Xamarin.Forms;

namespace IxvoLor
{
    public partial class SettingsPage : ContentPage
    {
        /// <summary>
        /// Starts as an empty string rather than null, so IsAdministrator stays false until a
        /// caller sets CashierNumber to null.
        /// </summary>
        private string _cashierNumber = "";
        public string CashierNumber
        {
            get => _cashierNumber;
            set
            {
                _cashierNumber = value;

                OnPropertyChanged("CashierNumber");
                // IsAdministrator is computed from CashierNumber, so the setter must announce both
                // for bindings to refresh.
                OnPropertyChanged("IsAdministrator");
            }
        }
        public bool IsAdministrator { get => CashierNumber == null; }

        public SettingsPage()
        {
            // Init xaml, create styles, and set binding context for xaml location
            InitializeComponent();
            CreateStyles();
            BindingContext = this;
        }

        private void CreateStyles()
        {
            Style buttonStyle = new Style(typeof(Button))
            {
                Setters =
                {
                    new Setter { Property = Button.FontSizeProperty, Value = DependencyService.Get<IFontSize>().GetLargeSize() },
                    new Setter { Property = Button.TextColorProperty, Value = Color.Black },
                    new Setter { Property = Button.BorderColorProperty, Value = Color.FromHex("d6d6d6") },
                    new Setter { Property = Button.BorderWidthProperty, Value = 1 },
                    new Setter { Property = Button.BorderRadiusProperty, Value = 2 },
                    new Setter { Property = Button.FontAttributesProperty, Value = FontAttributes.Bold },
                    new Setter { Property = Button.BackgroundColorProperty, Value = Color.FromHex("e9ffe9") },
                }
            };

            this.Resources = new ResourceDictionary();
            this.Resources.Add("ButtonStyle", buttonStyle);
            // Font sizes from the platform service are stored as resources so the XAML can look
            // them up by key.
            this.Resources.Add("FontMedium", DependencyService.Get<IFontSize>().GetMediumSize());
            this.Resources.Add("FontLarge", DependencyService.Get<IFontSize>().GetLargeSize());
            this.Resources.Add("FontExtraLarge", DependencyService.Get<IFontSize>().GetExtraLargeSize());
        }

        public void OnInformationClicked(object sender, EventArgs args)
        {
            App.Initializer.MainNavigation.PushTimeout(this);
            Application.Current.MainPage = new InformationPage(CashierNumber);
        }

        public async void OnUpdateClicked(object sender, EventArgs args)
        {
            bool answer = await DisplayAlert("Question", "Do you want to update this terminal now ?", "Yes", "No");

            if (answer)
            {
                // Runs only after a Yes answer; No leaves the page as it was.
                await App.Initializer.RunUpdaters(true);
            }
        } 

        public void OnReportsClicked(object sender, EventArgs args)
        {
            App.Initializer.MainNavigation.PushTimeout(this);
            // With a null CashierNumber (the administrator case) the reports page gets an empty
            // cashier, which it then sends as the request's Cashier value.
            Application.Current.MainPage = new ReportsPage(CashierNumber ?? "");
        }

        public void OnCashiersClicked(object sender, EventArgs args)
        {
            App.Initializer.MainNavigation.PushTimeout(this);
            Application.Current.MainPage = new CashiersPage(App.Initializer.Database);
        }

        public void OnAdditionalSettingsClicked(object sender, EventArgs args)
        {
            App.Initializer.MainNavigation.PushTimeout(this);
            Application.Current.MainPage = new AdditionalSettings(); 
        }

        public void OnMyProductsClicked(object sender, EventArgs args)
        {
            App.Initializer.MainNavigation.PushTimeout(this);
            Application.Current.MainPage = new MerchantCatalogPage(App.Initializer.TimeoutTimer);
        }

        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);

            // Portrait mode
            if (height > width)
            {
                // Row 3, the fourth row of gridMainFrame, takes all the remaining star space in
                // portrait and is collapsed to zero height in landscape.
                gridMainFrame.RowDefinitions[3].Height = new GridLength(100, GridUnitType.Star);
            }

            // Landscape mode
            else
            {
                gridMainFrame.RowDefinitions[3].Height = new GridLength(0, GridUnitType.Absolute);
            }

            RotationHelper.FixToolBar(height > width, rootLayout);
        }
    }
}
