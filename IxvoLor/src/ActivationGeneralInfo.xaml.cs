/*
 * Drives a step-by-step SIM activation form. It loads the selected product, builds five input
 * fields and an on-screen keyboard, and lets the user fill one field at a time. Key presses go
 * through AddCharCommand and DeleteCharCommand into the field at _activeField, and OnNextClicked
 * validates that field and moves on. After the last field, GoToNextStep copies the answers into
 * ActivationOrder and replaces the main page with either the port-in page or the review page. The
 * grid layout is rebuilt on every size change so the keyboard sits below or beside the form.
 */
using Acr.UserDialogs;
using IxvoLor.Pages.Prepaid;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Input;
using Xamarin.Forms;

namespace IxvoLor
{
    public partial class ActivationGeneralInfo : ContentPage
    {
        public string ProductName
        {
            get { return (App.Initializer.CurrentProduct).Product.Name; }
        }
        /// <summary>
        /// Backing list of form fields. The Details setter raises change notification for a new
        /// list, while the keyboard commands edit items in place and raise it by hand.
        /// </summary>
        private List<FormField> _extraDetails;
        public List<FormField> Details
        {
            get { return _extraDetails; }
            set
            {
                _extraDetails = value;
                OnPropertyChanged("Details");
            }
        }
        public ICommand AddCharCommand { get; protected set; }
        public ICommand DeleteCharCommand { get; protected set; }
        public SimActivationOrder ActivationOrder { get; set; } = new SimActivationOrder();
        /// <summary>
        /// Index into Details of the field that receives key presses. It starts at 0, only moves
        /// forward in OnNextClicked and is reset to 0 by OnClearClicked.
        /// </summary>
        private int _activeField;
        public ICommand PaymentMethodClickCommand { get; protected set; }
        public int TitleSize { get; set; }
        public int SubTitleSize { get; set; }
        public int SmallSize { get; set; }

        public ActivationGeneralInfo(Product selected)
        {
            InitializeComponent();
            TitleSize = DependencyService.Get<IFontSize>().GetLargeSize();           
            SubTitleSize = DependencyService.Get<IFontSize>().GetMediumSize();
            SmallSize = DependencyService.Get<IFontSize>().GetSmallSize();
            App.Initializer.CurrentProduct = new ProductLoadDetail(selected);
            // First() throws if the product has no denominations; otherwise the first one is
            // selected before the form is built.
            App.Initializer.CurrentProduct.SelectDenominationCommand.Execute(App.Initializer.CurrentProduct.Denominations.First());
            CreateStyles();
            CreateDetails();
            CreateKeyboard();
            // Assigned only after the commands exist, because AddCharCommand and DeleteCharCommand
            // raise no change notification and bindings read them when the context is set.
            BindingContext = this;
            App.Initializer.MainNavigation.PushTimeout(this);
        }

        private void CreateKeyboard()
        {
            // Appends the pressed key to the active field. A field holding a single space is a
            // placeholder and is cleared before the first real character, so " " then "5" gives
            // "5", not " 5".
            AddCharCommand = new Command<string>((value) =>
            {
                if (_extraDetails[_activeField].InputData == " " && value != "")
                    _extraDetails[_activeField].InputData = "";
                _extraDetails[_activeField].InputData += value;
                OnPropertyChanged("Details");
                App.Initializer.TimeoutTimer.Reset();
            });
            // Removes the last character, or everything when the key is "CLR". A field never ends
            // empty: "12" becomes "1", while "1" becomes "" and then the single-space placeholder.
            DeleteCharCommand = new Command<string>((value) =>
            {
                if (value == "CLR")
                    _extraDetails[_activeField].InputData = "";
                // After a CLR the length is 0, so the substring step is skipped.
                var len = _extraDetails[_activeField].InputData.Length;
                if (len > 0)
                    _extraDetails[_activeField].InputData = _extraDetails[_activeField].InputData.Substring(0, len - 1);
                if (_extraDetails[_activeField].InputData == "")
                    _extraDetails[_activeField].InputData = " ";
                OnPropertyChanged("Details");
                App.Initializer.TimeoutTimer.Reset();
            });
        }

        protected void CreateStyles()
        {
            // ResourceDictionary.Add throws on a key that already exists, so this method must run
            // only once per page instance, as it does from the constructor.
            this.Resources.Add("PlusFontSize", DependencyService.Get<IFontSize>().GetPlusSize());                       
            var buttonStyle = new Style(typeof(Button))
            {
                Setters = {
                    new Setter
                        {
                            Property = Button.FontSizeProperty,
                            Value = DependencyService.Get<IFontSize>().GetMediumSize()
                        },
                     new Setter
                        {
                            Property = Button.TextColorProperty,
                            Value = Color.FromHex("#3a3a3a")
                        },
                     new Setter
                        {
                            Property = Button.BorderColorProperty,
                            Value = Color.FromHex("#d6d6d6")
                        },
                    new Setter
                        {
                            Property = Button.BorderWidthProperty,
                            Value = 1
                        },
                    new Setter
                        {
                         Property = Button.BorderRadiusProperty,
                         Value = 2
                        },
                     new Setter
                        {
                            Property = Button.FontAttributesProperty,
                            Value = FontAttributes.Bold
                        },
                   new Setter
                        {
                            Property = Button.BackgroundColorProperty,
                            Value = Color.FromHex("e9ffe9")
                        },
                }
            };
            Resources.Add("ButtonStyle", buttonStyle);
        }

        /// <summary>
        /// Accepts input by length alone: 9 or 10 characters pass as an EZ code and 18 as a SIM
        /// number, with no digit check. Any other length goes to Filters.IsValidIccid. GoToNextStep
        /// uses the same 9/10 rule, so the two must change together.
        /// </summary>
        public bool ValidateSimOrEzCodeNumber(string number)
        {
            if (number.Length == 9 || number.Length == 10)
                return true; //It is a ez code number   
            else if (number.Length == 18)
                return true; //It is a sim card
            else
                return Filters.IsValidIccid(number); //It is a sim card
        }


        public async void OnTappedProductName(object sender, System.EventArgs args)
        {
            await Navigation.PushModalAsync(new ProductInfo(App.Initializer.CurrentProduct));
        }



        /// <summary>
        /// Method to fill the info required for an activation
        /// </summary>
        private void CreateDetails()
        {
            // A new order is built on every call, so OnClearClicked also discards values collected
            // before.
            ActivationOrder = new SimActivationOrder
            {
                ProductMainCode = App.Initializer.CurrentProduct?.Product.Code
            };
            keyboard.ActualFace = KeyboardFace.Numeric;
            // The positions are fixed: 0 is the SIM/EZ code, 1 its confirmation, 2 the email, 3
            // the phone and 4 the zip code. GoToNextStep and the confirm validator read them by
            // index. Only the first field starts visible.
            var listFields = new List<FormField>();
            listFields.Add(new FormField()
            {
                Label = "Sim Number (ICCID) or EZ Code",
                Keyboard = KeyboardFace.Numeric,
                IsVisible = true,
                Validator = ValidateSimOrEzCodeNumber,
                InvalidInputText = "Invalid Sim number(ICCID) or EZCode number."
            });
            listFields.Add(new FormField()
            {
                Label = "Confirm Sim Number or EZ Code",
                Keyboard = KeyboardFace.Numeric,
                Validator = (x) => { return this.Details[0].InputData == x; },
                InvalidInputText = "Sim numbers doesn't match."
            });
            listFields.Add(new FormField()
            {
                Label = "Contact Email Address",
                Keyboard = KeyboardFace.Alpha,
                IsMandatory = true,
                Validator = Filters.IsValidEmail,
                InvalidInputText = "Invalid email."
            });
            listFields.Add(new FormField()
            {
                Label = "Contact Phone Number",
                Keyboard = KeyboardFace.Numeric,
                IsMandatory = true,
                Validator = Filters.IsValidPhone,
                InvalidInputText = "Invalid phone number."
            });
            listFields.Add(new FormField()
            {
                Label = "Zip Code",
                IsMandatory = true,
                Validator = (x) => { return Filters.IsValidZipCode(x, ""); },
                InvalidInputText = "Invalid zip code.",
                Keyboard = KeyboardFace.Numeric
            });
            Details = listFields;
        }

        public async void GoToNextStep()
        {
            // Applies the same length rule as ValidateSimOrEzCodeNumber. A 9- or 10-character
            // value is stored as an EZ code and anything else as a SIM number, and the other
            // property is left untouched.
            if (Details[0].InputData.Length == 9 || Details[0].InputData.Length == 10)
                ActivationOrder.EZCodeNumber = Details[0].InputData; //It is a ez code number   
            else
                ActivationOrder.SimNumber = Details[0].InputData; //It is a sim card
            ActivationOrder.ContactEmail = Details[2].InputData;
            ActivationOrder.ContactPhone = Details[3].InputData;
            ActivationOrder.ContactZipCode = Details[4].InputData;
            // ConfirmAsync gives true for "Continue with Port In" and false for "Just Continue".
            bool response = await UserDialogs.Instance.ConfirmAsync("Do you want to port your number after sim card will be activated?", "Port In your Phone Number", "Continue with Port In", "Just Continue");
            if (response)
            {
                //Activate with port in
                ActivationOrder.PortInAfterActivate = true;
                App.Current.MainPage = new ActivationPortInPage(ActivationOrder);
            }
            else
            {
                // Clears every port-in field, so the order sent to review carries no port-in data.
                ActivationOrder.PortInAfterActivate = false;
                ActivationOrder.FirstName = null;
                ActivationOrder.LastName = null;
                ActivationOrder.OldAccountNumber = null;
                ActivationOrder.OldAccountPassword = null;
                ActivationOrder.PhoneToPort = null;
                ActivationOrder.OldCarrierName = null;
                App.Current.MainPage = new ActivationReviewInfo(ActivationOrder);
            }
        }

        /// <summary>
        /// Method to validate the active field and move on to the next one
        /// </summary>
        protected async void OnNextClicked(object sender, System.EventArgs args)
        {
            // The blank check applies only to mandatory fields, and trimming makes the
            // single-space placeholder count as empty. Optional fields still go through IsValid
            // below.
            if (Details[_activeField].IsMandatory)
            {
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
            // On the last field, a passing value finishes the form instead of advancing.
            if (_activeField == Details.Count - 1)
            {
                GoToNextStep();
                return;
            }
            // Moving to the next field also switches the keyboard to that field's type. For
            // example, going from index 1 to the email at index 2 brings up Alpha, and going from
            // 2 to the phone at 3 brings back Numeric.
            _activeField = System.Math.Min(_activeField + 1, Details.Count - 1);
            keyboard.ActualFace = Details[_activeField].Keyboard;
            Details[_activeField].IsVisible = true;
            if (_activeField == Details.Count - 1)
            {
                buttonNext.Text = "CONTINUE";
            }
            OnPropertyChanged("Details");
            App.Initializer.TimeoutTimer.Reset();
        }

        /// <summary>
        /// Returns to the first field and the NEXT label, then rebuilds every field and the order
        /// from scratch.
        /// </summary>
        protected void OnClearClicked(object sender, System.EventArgs args)
        {
            _activeField = 0;
            buttonNext.Text = "NEXT";
            CreateDetails();
        }

        protected override void OnAppearing()
        {
            base.OnAppearing();
            activationHeader.AddPortInSection();
            activationHeader.BuildStepsControl(EActivationStep.GeneralInfo);
        }

        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);
            // Equal width and height counts as landscape. At 800 by 1280 the form gets the top 65%
            // and the keyboard the lower 35%. At 1280 by 800 the form gets the left 60% and the
            // keyboard the right 40%.
            var portrait = height > width;
            // Definitions are cleared first because this runs on every size change, and adding to
            // the old ones would stack extra rows and columns.
            gridMainFrame.RowDefinitions.Clear();
            gridMainFrame.ColumnDefinitions.Clear();
            if (portrait)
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
    }
}
