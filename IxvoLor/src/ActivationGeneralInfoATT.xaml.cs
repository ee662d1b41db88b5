/*
 * Collects SIM activation details one field at a time through an on-screen keyboard, then hands a
 * filled SimActivationOrder to the next page. The constructor makes the selected product current,
 * selects its first denomination, builds the styles, the six form fields and the keyboard
 * commands, and only then binds the page to itself. The keyboard commands edit the InputData of
 * the field at _activeField. OnNextClicked validates that field and advances the index, and after
 * the last field GoToNextStep copies every field into the order and swaps the main page. Edits and
 * steps reset the app-wide timeout timer, and OnSizeAllocated rearranges the grid for the current
 * orientation.
 */
using FormsAlphaKeyboard;
using IxvoLor.Pages.Prepaid;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Input;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using Acr.UserDialogs;

namespace IxvoLor
{
	public partial class ActivationGeneralInfoATT : ContentPage
	{
        /// <summary>
        /// Index into _extraDetails of the field that receives keyboard input. It starts at 0, only
        /// OnNextClicked raises it, OnClearClicked resets it, and it stays within 0 to Count-1.
        /// </summary>
        private int _activeField = 0;
        /// <summary>
        /// Backing list for Details. Items are changed in place by the commands, which do not go
        /// through the setter, so each command raises "Details" itself.
        /// </summary>
        private List<FormField> _extraDetails;

        public string ProductName
        {
            get
            {
                // Reads the app-wide current product, which the constructor replaces before
                // BindingContext is set.
                return App.Initializer.CurrentProduct.Product.Name;
            }
        }

        public List<FormField> Details
        {
            get
            {
                return _extraDetails;
            }
            set
            {
                _extraDetails = value;
                OnPropertyChanged("Details");
            }
        }

        /// <summary>
        /// This initial instance is replaced by CreateDetails on construction and on every clear.
        /// </summary>
        public SimActivationOrder ActivationOrder { get; set; } = new SimActivationOrder();

        /// <summary>
        /// These are assigned in CreateKeyboard before BindingContext is set, so bindings resolve
        /// them without needing change notification.
        /// </summary>
        public ICommand AddCharCommand { get; protected set; }
        public ICommand DeleteCharCommand { get; protected set; }
        public ICommand PaymentMethodClickCommand { get; protected set; }

        /// <summary>
        /// These font sizes are read once in the constructor and raise no change notification.
        /// </summary>
        public int TitleSize { get; set; }
        public int SubTitleSize { get; set; }
        public int SmallSize { get; set; }

        public ActivationGeneralInfoATT(Product selected)
        {
            InitializeComponent();

            TitleSize = DependencyService.Get<IFontSize>().GetLargeSize();
            SubTitleSize = DependencyService.Get<IFontSize>().GetMediumSize();
            SmallSize = DependencyService.Get<IFontSize>().GetSmallSize();

            // This must run before CreateDetails, which reads the product code from
            // CurrentProduct. First() throws if the product has no denominations.
            App.Initializer.CurrentProduct = new ProductLoadDetail(selected);
            App.Initializer.CurrentProduct.SelectDenominationCommand.Execute(App.Initializer.CurrentProduct.Denominations.First());

            CreateStyles();
            CreateDetails();
            CreateKeyboard();

            // The context is set last so that every property and command already exists when the
            // bindings resolve.
            BindingContext = this;

            App.Initializer.MainNavigation.PushTimeout(this);
        }

        private void CreateKeyboard()
        {
            AddCharCommand = new Command<string>((string value) =>
            {
                // A single space marks a field emptied by DeleteCharCommand. The first real
                // character replaces it, so " " plus "5" gives "5" rather than " 5". An empty
                // value leaves the placeholder in place.
                if (_extraDetails[_activeField].InputData == " " && value != "")
                {
                    _extraDetails[_activeField].InputData = "";
                }
                _extraDetails[_activeField].InputData += value;

                OnPropertyChanged("Details");
                App.Initializer.TimeoutTimer.Reset();
            });
            DeleteCharCommand = new Command<string>((value) =>
            {
                // "CLR" empties the field. The length check below then finds 0 and skips trimming,
                // and the last step restores the " " placeholder.
                if (value == "CLR")
                {
                    _extraDetails[_activeField].InputData = "";
                }
                // Removes one trailing character, so "123" becomes "12". A lone " " becomes "" and
                // is turned back into " " below.
                int length = _extraDetails[_activeField].InputData.Length;
                if (length > 0)
                {
                    _extraDetails[_activeField].InputData = _extraDetails[_activeField].InputData.Substring(0, length - 1);
                }
                if (_extraDetails[_activeField].InputData == "")
                {
                    _extraDetails[_activeField].InputData = " ";
                }

                OnPropertyChanged("Details");
                App.Initializer.TimeoutTimer.Reset();
            });
        }

        /// <summary>
        /// ResourceDictionary.Add throws on a duplicate key, so this runs only once, from the
        /// constructor, and not on clear.
        /// </summary>
        protected void CreateStyles()
        {
            Resources.Add("PlusFontSize", DependencyService.Get<IFontSize>().GetPlusSize());

            var buttonStyle = new Style(typeof(Button))
            {
                Setters =
                {
                    new Setter { Property = Button.FontSizeProperty, Value = DependencyService.Get<IFontSize>().GetMediumSize() },
                    new Setter { Property = Button.TextColorProperty, Value = Color.FromHex("#3a3a3a") },
                    new Setter { Property = Button.BorderColorProperty, Value = Color.FromHex("#d6d6d6") },
                    new Setter { Property = Button.BorderWidthProperty, Value = 1 },
                    new Setter { Property = Button.BorderRadiusProperty, Value = 2 },
                    new Setter { Property = Button.FontAttributesProperty, Value = FontAttributes.Bold },
                    new Setter { Property = Button.BackgroundColorProperty, Value = Color.FromHex("e9ffe9") }
                }
            };

            Resources.Add("ButtonStyle", buttonStyle);
        }

        /// <summary>
        /// Only the length is checked: a 20-character string passes, while 19 or 21 characters
        /// fail, whatever the characters are.
        /// </summary>
        public bool ValidateSimOrEzCodeNumber(string number)
        {
            if (number.Length == 20)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Shows the current product's info page modally on top of this page.
        /// </summary>
        public async void OnTappedProductName(object sender, EventArgs args)
        {
            await Navigation.PushModalAsync(new ProductInfo(App.Initializer.CurrentProduct));
        }

        /// <summary>
        /// Rebuilds the order and every field from scratch, so any earlier input is discarded. Only
        /// the first field starts visible, and OnNextClicked reveals the later ones.
        /// </summary>
        private void CreateDetails()
        {
            ActivationOrder = new SimActivationOrder
            {
                ProductMainCode = App.Initializer.CurrentProduct?.Product.Code
            };

            // The keyboard starts numeric to match the first field, the SIM number.
            keyboard.ActualFace = KeyboardFace.Numeric;

            // GoToNextStep reads these fields by position 0 to 5, so reordering or inserting
            // fields changes which order member each value lands in.
            Details = new List<FormField>
            {
                new FormField
                {
                    // SIM and Zip Code are the only mandatory fields, and SIM is the only field
                    // shown from the start.
                    Label = "Sim:",
                    Keyboard = KeyboardFace.Numeric,
                    IsMandatory = true,
                    IsVisible = true,
                    Validator = ValidateSimOrEzCodeNumber,
                    InvalidInputText = "Invalid Sim number."
                },
                new FormField
                {
                    Label = "Imei",
                    Keyboard = KeyboardFace.Numeric
                },
                new FormField
                {
                    Label = "Contact Email Address",
                    Keyboard = KeyboardFace.Alpha,
                    Validator = Filters.IsValidEmail,
                    InvalidInputText = "Invalid email."
                },
                new FormField
                {
                    Label = "Contact Phone Number",
                    Keyboard = KeyboardFace.Numeric,
                    Validator = Filters.IsValidPhone,
                    InvalidInputText = "Invalid phone number."
                },
                new FormField
                {
                    Label = "Zip Code",
                    IsMandatory = true,
                    Validator = (x) => Filters.IsValidZipCode(x, ""),
                    InvalidInputText = "Invalid zip code.",
                    Keyboard = KeyboardFace.Numeric
                },
                new FormField
                {
                    Label = "Area Code",
                    Keyboard = KeyboardFace.Numeric
                }
            };
        }

        public async void GoToNextStep()
        {
            // Each index maps to one order member, in the same order the fields are created.
            ActivationOrder.SimNumber = Details[0].InputData;
            ActivationOrder.Imei = Details[1].InputData;
            ActivationOrder.ContactEmail = Details[2].InputData;
            ActivationOrder.ContactPhone = Details[3].InputData;
            ActivationOrder.ContactZipCode = Details[4].InputData;
            ActivationOrder.AreaCode = Details[5].InputData;
            // ConfirmAsync returns true for "Continue with Port In". Both branches replace
            // MainPage outright rather than pushing onto the navigation stack.
            if (await UserDialogs.Instance.ConfirmAsync("Do you want to port your number after sim card will be activated?", "Port In your Phone Number", "Continue with Port In", "Just Continue"))
            {
                ActivationOrder.PortInAfterActivate = true;
                App.Current.MainPage = new ActivationPortInPageATT(ActivationOrder);
            }
            else
            {
                // Nulls every port-in member, so the order sent to review carries no port-in data.
                ActivationOrder.PortInAfterActivate = false;
                ActivationOrder.FirstName = null;
                ActivationOrder.LastName = null;
                ActivationOrder.OldAccountNumber = null;
                ActivationOrder.OldAccountPassword = null;
                ActivationOrder.PhoneToPort = null;
                ActivationOrder.OldCarrierName = null;
                App.Current.MainPage = new ActivationReviewInfoATT(ActivationOrder);
            }
        }

        /// <summary>
        /// Checks run in order: the mandatory check, then the field's validator, then the
        /// last-field check; only then does the index advance.
        /// </summary>
        protected async void OnNextClicked(object sender, EventArgs args)
        {
            if (Details[_activeField].IsMandatory)
            {
                // Trimming makes the " " placeholder count as empty, so a cleared mandatory field
                // is still rejected.
                if (string.IsNullOrEmpty(Details[_activeField].InputData?.Trim()))
                {
                    await DisplayAlert("Required Field", "This field cannot be left empty.", "OK");
                    return;
                }
            }

            if (!Details[_activeField].IsValid())
            {
                await DisplayAlert("Invalid Data", Details[_activeField].InvalidInputText, "OK");
                return;
            }

            // Pressing Next on the last field (index 5) finishes the form instead of advancing.
            if (_activeField == Details.Count - 1)
            {
                GoToNextStep();
                return;
            }

            // Switches the keyboard face to suit the new field and makes that field visible.
            _activeField = Math.Min(_activeField + 1, Details.Count - 1);
            keyboard.ActualFace = Details[_activeField].Keyboard;
            Details[_activeField].IsVisible = true;

            // After five Next presses the index reaches 5, which is Count-1, so the button then
            // reads "CONTINUE".
            if (_activeField == Details.Count - 1)
                buttonNext.Text =  "CONTINUE";

            // The field was changed in place, so the list change is announced manually for the
            // view to refresh.
            OnPropertyChanged("Details");
            App.Initializer.TimeoutTimer.Reset();
        }

        /// <summary>
        /// Returns to the first field and resets the button label before rebuilding the fields,
        /// which also replaces ActivationOrder.
        /// </summary>
        protected void OnClearClicked(object sender, EventArgs args)
        {
            _activeField = 0;
            buttonNext.Text = "NEXT";
            CreateDetails();
        }
        protected override void OnAppearing()
        {
            // The activation header is rebuilt on every appearance, marking the GeneralInfo step.
            base.OnAppearing();
            activationHeader.AddPortInSection();
            activationHeader.BuildStepsControl(EActivationStep.GeneralInfo);
        }

        #region OnSizeAllocated
        /// <summary>
        /// Portrait puts the keyboard in a bottom row (65/35 split), while landscape puts it in a
        /// right column (60/40 split). The definitions are cleared first so that repeated size
        /// allocations do not pile up rows and columns.
        /// </summary>
        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);
            bool isPortrait = height > width;

            gridMainFrame.RowDefinitions.Clear();
            gridMainFrame.ColumnDefinitions.Clear();
            if (isPortrait)
            {
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(65, GridUnitType.Star) });
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(35, GridUnitType.Star) });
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
        }
        #endregion
    }
}
