/*
 * Collects purchase details for one product and turns them into an order request. The constructor
 * creates one ProductLoadDetail and stores it both as the page's binding context and as
 * App.Initializer.CurrentProduct. It attaches a field validator and adds either an alphanumeric or
 * a numeric keypad depending on product.ExtraDetails. ContinueClicked reads the filled-in detail
 * back from the global, builds an AddOrderRequest and replaces the main page with the next step.
 * OnSizeAllocated rebuilds the grid for portrait or landscape and relies on the keypad choice made
 * in the constructor.
 */
using System;

using IxvoLor.Resx;

using Xamarin.Forms;

namespace IxvoLor
{
    public partial class PurchaseDetailsPage : ContentPage
    {
        readonly Product product;
        
        /// <summary>
        /// Only one of these two is created: alphaKeyboard is non-null exactly when ExtraDetails is
        /// "51" or "54", which is the same test OnSizeAllocated makes before touching it.
        /// </summary>
        AlphaNumericKPRotatoryView alphaKeyboard;
        NumericKeyPad56View numericKeyboard;

        public PurchaseDetailsPage(Product product)
        {
            this.product = product;

            // Must run before layoutKeyBoard and titleBar are used below, since these named
            // elements are set up by it.
            InitializeComponent();

            // The button font size comes from the platform IFontSize service at runtime, so the
            // style is assembled in code.
            var style = new Style(typeof(Button))
            {
                Setters =
                {
                    new Setter { Property = Button.FontSizeProperty, Value = DependencyService.Get<IFontSize>().GetPlusSize() },
                    new Setter { Property = Button.TextColorProperty, Value = Color.FromHex("#3a3a3a") },
                    new Setter { Property = Button.BorderColorProperty, Value = Color.FromHex("#d6d6d6") },
                    new Setter { Property = Button.BorderWidthProperty, Value = 1 },
                    new Setter { Property = Button.BorderRadiusProperty, Value = 2 },
                    new Setter { Property = Button.FontAttributesProperty, Value = FontAttributes.Bold }
                }
            };

            // Assigning a new dictionary after InitializeComponent drops any page-level resources
            // that were set before this line.
            Resources = new ResourceDictionary();
            Resources.Add("ButtonStyle", style);

            // Because the page and the global share this instance, values entered through bindings
            // are what ContinueClicked later reads from App.Initializer.CurrentProduct.
            BindingContext = App.Initializer.CurrentProduct = new ProductLoadDetail(product);
            // Returns false to reject a field after showing an alert, and true otherwise; fields
            // other than Account and AccountPin always pass. DisplayAlert is not awaited, so the
            // handler returns while the alert is still open.
            App.Initializer.CurrentProduct.IsFieldValidHandler = (details, fieldName) =>
            {
                switch (fieldName)
                {
                    case ProductLoadDetail.FieldName.Account:
                        // For these two codes the account field holds an email address, which must
                        // end with one of the suffixes that IsValidNautaAddress accepts.
                        if (product.ExtraDetails == "51" || product.ExtraDetails == "54")
                        {
                            if (!IsValidNautaAddress(details.FullPhone))
                            {
                                DisplayAlert(AppResource.Invalid_Email_Address, AppResource.need_valid_NAUTA, "OK");
                                return false;
                            }
                        }
                        // The 7-character minimum applies whenever the product asks for a phone
                        // number, except for code "56". For example, "12345" is rejected and
                        // "1234567" passes; for "51" or "54" it runs after the email check.
                        if ((product.AskPhoneNumber && details.Phone.Length < 7) && (product.ExtraDetails != "56"))
                        {
                            DisplayAlert(AppResource.Invalid_Account_Number, AppResource.enter_valid_account_number, "OK");
                            return false;
                        }
                        break;
                    case ProductLoadDetail.FieldName.AccountPin:
                        if (string.IsNullOrEmpty(details.AccountPin))
                        {
                            DisplayAlert(AppResource.PIN_Required, AppResource.enter_your_account_PIN, "OK");
                            return false;
                        }
                        break;
                }

                return true;
            };

            if (product.ExtraDetails == "51" || product.ExtraDetails == "54")
            {
                alphaKeyboard = new AlphaNumericKPRotatoryView
                {
                    BindingContext = BindingContext
                };

                // The keypad is shown only for products that ask for a phone number.
                alphaKeyboard.IsVisible = App.Initializer.CurrentProduct.Product.AskPhoneNumber;

                layoutKeyBoard.Children.Add(alphaKeyboard, 0, 0);
            }
            else
            {
                numericKeyboard = new NumericKeyPad56View
                {
                    BindingContext = BindingContext
                };
                // The numeric keypad is also hidden when PlansPhone is anything but the empty
                // string.
                numericKeyboard.IsVisible = App.Initializer.CurrentProduct.Product.AskPhoneNumber && (App.Initializer.PlansPhone == "");

                layoutKeyBoard.Children.Add(numericKeyboard, 0, 0);
            }

            titleBar.Title = product.Name;
            
            App.Initializer.MainNavigation.PushTimeout(this);
        }

        /// <summary>
        /// Runs the checks in order, and the first failure only shows an alert. On success it
        /// replaces Application.Current.MainPage instead of pushing a page, so this page is not
        /// left on a back stack.
        /// </summary>
        void ContinueClicked(object sender, EventArgs args)
        {
            if (App.Initializer.CurrentProduct.MainStepsSet == false)
            {
                DisplayAlert(AppResource.Missing_Data, AppResource.complete_all_data, "OK");
            }
            else if (App.Initializer.CurrentProduct.SelectedAmount == 0.00M)
            {
                // Compares by decimal value, so 0 and 0.00M are equal; a zero amount is treated as
                // no amount chosen.
                DisplayAlert(AppResource.Invalid_Amount, AppResource.Select_one_amounts, "OK");
            }
            else
            {
                var request = new AddOrderRequest
                {
                    Amount = App.Initializer.CurrentProduct.SelectedAmount,
                    ProductMainCode = App.Initializer.CurrentProduct.Product.Code,
                    AccountPin = App.Initializer.CurrentProduct.AccountPin,
                };
                
                // Exactly one of AccountEmail or PhoneNumber is filled, in both cases with the
                // trimmed entry.
                if ((product.ExtraDetails == "51") || (product.ExtraDetails == "54"))
                {
                    request.AccountEmail = App.Initializer.CurrentProduct.FullPhone.Trim();
                }
                else
                {
                    request.PhoneNumber = App.Initializer.CurrentProduct.FullPhone.Trim();
                }

                // Code "53" goes through ExtraDetailsPage with the prepared request; every other
                // code goes straight to PlaceOrderPage with null as its first argument.
                if (product.ExtraDetails == "53")
                {
                    Application.Current.MainPage = new ExtraDetailsPage(product, request);
                }
                else
                {
                    Application.Current.MainPage = new PlaceOrderPage(null, request);
                }
            }
        }

        /// <summary>
        /// Runs on every size change, so definitions are cleared before being re-added to keep them
        /// from piling up. The star weights 59:1:40 split the space proportionally; for example, a
        /// 1000-unit portrait height gives rows of 590, 10 and 400.
        /// </summary>
        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);
            // A square size counts as landscape.
            bool isPortrait = height > width;

            if (isPortrait)
            {
                layoutContent.ColumnDefinitions.Clear();
                layoutContent.RowDefinitions.Clear();
                layoutContent.RowDefinitions.Add(new RowDefinition { Height = new GridLength(59, GridUnitType.Star) });
                layoutContent.RowDefinitions.Add(new RowDefinition { Height = new GridLength(1, GridUnitType.Star) });
                layoutContent.RowDefinitions.Add(new RowDefinition { Height = new GridLength(40, GridUnitType.Star) });
                layoutContent.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(100, GridUnitType.Star) });

                // The 1-weight divider cell stays in the grid but is hidden in portrait and shown
                // in landscape.
                layoutDivider.IsVisible = false;

                Grid.SetColumn(layoutDivider, 0);
                Grid.SetRow(layoutDivider, 1);

                Grid.SetColumn(layoutKeyBoard, 0);
                Grid.SetRow(layoutKeyBoard, 2);

                // Only the alphanumeric keypad gets an orientation; the numeric keypad is left as
                // it is.
                if (product.ExtraDetails == "51" || product.ExtraDetails == "54")
                {
                    alphaKeyboard.Orientation = Orientation.Portrait;
                }
            }
            else
            {
                layoutContent.ColumnDefinitions.Clear();
                layoutContent.RowDefinitions.Clear();
                layoutContent.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(59, GridUnitType.Star) });
                layoutContent.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(1, GridUnitType.Star) });
                layoutContent.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(40, GridUnitType.Star) });
                layoutContent.RowDefinitions.Add(new RowDefinition { Height = new GridLength(100, GridUnitType.Star) });

                layoutDivider.IsVisible = true;

                Grid.SetColumn(layoutDivider, 1);
                Grid.SetRow(layoutDivider, 0);

                Grid.SetColumn(layoutKeyBoard, 2);
                Grid.SetRow(layoutKeyBoard, 0);

                if (product.ExtraDetails == "51" || product.ExtraDetails == "54")
                {
                    alphaKeyboard.Orientation = Orientation.Lanscape;
                }
            }

            RotationHelper.FixToolBar(isPortrait, rootLayout);
        }

        protected override void OnDisappearing()
        {
            base.OnDisappearing();
            // Forces a collection of generations 0 and 1 each time the page leaves the screen.
            GC.Collect(1);
        }

        /// <summary>
        /// Returns true for products other than "51" and "54", so they skip the check. Trimming and
        /// upper-casing make the suffix test case-insensitive, and a value starting with "@" fails
        /// because it has no name before the domain.
        /// </summary>
        private bool IsValidNautaAddress(string emailAddress)
        {
            if (product.ExtraDetails != "51" &&
                product.ExtraDetails != "54")
            {
                return true;
            }

            emailAddress = emailAddress.Trim().ToUpper();
            if (emailAddress.StartsWith("@"))
            {
                return false;
            }

            return emailAddress.EndsWith("@NAUTA.COM.CU") ||
                   emailAddress.EndsWith("@NAUTA.CO.CU");
        }
    }
}
