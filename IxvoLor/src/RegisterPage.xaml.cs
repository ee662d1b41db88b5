/*
 * Runs a keypad-driven form that collects account details one field at a time, with every binding
 * pointed at the page itself. The keypad commands and OnNextClicked share _activeField and the
 * field list, and they edit only the field at that index. OnNextClicked checks the current field,
 * then either reveals the next field or, on the last one, builds an AccountInformation, stores it
 * on the registration controller and switches MainPage. When the page appears, the fields are
 * filled from the controller's saved AccountInfo or, failing that, from merchant data fetched
 * through a dependency service. The address parts from that fetch are kept in fields that
 * SaveAccountInformation reads later.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Input;
using IxvoLor.Droid;
using Xamarin.Forms;

namespace IxvoLor
{
    public partial class RegisterPage : ContentPage
    {
        /// <summary>
        /// Set from the registration controller each time the page appears. It is null until
        /// account details have been saved once, which sends LoadMerchantInformation to the
        /// terminal-profile branch. SaveAccountInformation uses its address parts only where the
        /// merchant fields are still null.
        /// </summary>
        public AccountInformation AccountInfo { get; set; }

        /// <summary>
        /// Index of the field being edited. LoadMerchantInformation and SaveAccountInformation rely
        /// on the order of fields set up in CreateDetails.
        /// </summary>
        private int _activeField = 0;

        private List<RegInformation> _extraDetails;

        /// <summary>
        /// RegInformation raises no change events, so edits to InputData or IsVisible reach the
        /// view only through the explicit OnPropertyChanged(nameof(Details)) calls that follow
        /// them. This setter notifies only when the whole list is replaced, as CreateDetails does.
        /// </summary>
        public List<RegInformation> Details
        {
            get
            {
                return _extraDetails;
            }
            set
            {
                _extraDetails = value;

                OnPropertyChanged(nameof(Details));
            }
        }


        public ICommand AddCharCommand { get; protected set; }
        public ICommand DeleteCharCommand { get; protected set; }
        public ICommand PaymentMethodClickCommand { get; protected set; }

        public int TitleSize { get; set; }
        public int SubTitleSize { get; set; }
        public int SmallSize { get; set; }

        public string CustomerServiceInfo
        {
            get
            {
                return "Customer Service: " + AlrirenNumbers.CustomerServiceActivation;
            }
        }

        public RegisterPage()
        {
            InitializeComponent();

            // These sizes are plain auto-properties with no change notification, so they must be
            // set before BindingContext is assigned for the first binding pass to pick them up.
            TitleSize = DependencyService.Get<IFontSize>().GetLargeSize();
            SubTitleSize = DependencyService.Get<IFontSize>().GetMediumSize();
            SmallSize = DependencyService.Get<IFontSize>().GetSmallSize();

            CreateStyles();
            CreateDetails();
            CreateKeyboard();
            
            // Assigned last because the commands also have non-notifying setters. Styles, Details
            // and both commands must already exist when the bindings first read the page.
            this.BindingContext = this;
            
            // Every keypad action and each successful Next resets App.Initializer.TimeoutTimer, so
            // the timeout measures time without input.
            App.Initializer.MainNavigation.PushTimeout(this);
        }

        private void CreateKeyboard()
        {
            AddCharCommand = new Command<string>(value =>
            {
                // A single space is the blank marker: the first character replaces it instead of
                // being appended after it.
                if (_extraDetails[_activeField].InputData == " " && value != "")
                    _extraDetails[_activeField].InputData = "";

                // There is no length limit here. A field can grow to any length, and its content
                // is checked only when Next is pressed.
                _extraDetails[_activeField].InputData += value;

                OnPropertyChanged(nameof(Details));
                App.Initializer.TimeoutTimer.Reset();
            });
            
            
            DeleteCharCommand = new Command<string>(value =>
            {
                // "CLR" empties the field. The single-character delete that follows then does
                // nothing because the length is 0.
                if(value == "CLR")
                    _extraDetails[_activeField].InputData = "";

                var length = _extraDetails[_activeField].InputData.Length;
                if(length > 0)
                    _extraDetails[_activeField].InputData = _extraDetails[_activeField].InputData.Substring(0, length - 1);

                // Puts the blank marker back so the field never ends up as an empty string.
                if (_extraDetails[_activeField].InputData == "")
                    _extraDetails[_activeField].InputData = " ";


                OnPropertyChanged(nameof(Details));
                App.Initializer.TimeoutTimer.Reset();
            });
        }

        /// <summary>
        /// The positions here are fixed: 0 name, 1 phone, 2 zip, 3 email, 4 contact, 5 resale
        /// certificate, 6 promo code. Loading and saving index into the list by these numbers.
        /// </summary>
        private void CreateDetails()
        {
            // Only the first field is created visible. The others keep the default IsVisible of
            // false and are revealed one by one as OnNextClicked advances.
            var details = new List<RegInformation>();

            // This field is neither mandatory nor given a validator, so the default x => true lets
            // Next pass even when it is blank.
            details.Add(new RegInformation()
            {
                Label = "Business Name",
                IsVisible = true,
            });

            details.Add(new RegInformation()
            {
                Label = "Phone Number",
                IsMandatory = true,
                Validator = Filters.IsValidPhone,
                InvalidInputText = "Invalid phone number.",
            });
            
            details.Add(new RegInformation()
            {
                Label = "Zip Code",
                IsMandatory = true,
                Validator = x => Filters.IsValidZipCode(x),
                InvalidInputText = "Invalid zip code.",
            });

            // Email is optional, so a blank entry bypasses IsValidEmail inside IsValid.
            details.Add(new RegInformation()
            {
                Label = "Email Address",
                Validator = Filters.IsValidEmail,
                InvalidInputText = "Invalid email.",
            });

            // It is mandatory but uses the default validator, so any non-blank text passes.
            details.Add(new RegInformation()
            {
                Label = "Contact Person Name",
                IsMandatory = true,
            });

            // Resale certificate and promo code are both optional with default validators. The
            // promo text is interpreted only later, in SaveAccountInformation.
            details.Add(new RegInformation()
            {
                Label = "Resale Certificate",
            });
            details.Add(new RegInformation()
            {
                Label = "Promo Code",
            });

            Details = details;
        }

        protected void CreateStyles()
        {
            var buttonStyle = new Style(typeof(Button));
            buttonStyle.Setters.Add(new Setter
            {
                Property = Button.FontSizeProperty,
                Value = DependencyService.Get<IFontSize>().GetMediumSize(),
            });
            buttonStyle.Setters.Add(new Setter
            {
                Property = Button.TextColorProperty,
                Value = Color.FromHex("#3a3a3a")
            });
            buttonStyle.Setters.Add(new Setter
            {
                Property = Button.BorderColorProperty,
                Value = Color.FromHex("#d6d6d6")
            });
            buttonStyle.Setters.Add(new Setter
            {
                Property = Button.BorderWidthProperty,
                Value = 1,
            });
            buttonStyle.Setters.Add(new Setter
            {
                Property = Button.BorderRadiusProperty,
                Value = 2,
            });
            buttonStyle.Setters.Add(new Setter()
            {
                Property = Button.FontAttributesProperty,
                Value = FontAttributes.Bold
            });
            buttonStyle.Setters.Add(new Setter()
            {
                Property = Button.BackgroundColorProperty,
                Value = Color.FromHex("e9ffe9")
            });

            // A new dictionary replaces the page's Resources after InitializeComponent, so
            // afterwards the page-level resources hold only this one keyed style.
            Resources = new ResourceDictionary();
            Resources.Add("ButtonStyle", buttonStyle);

        }
        
        
        /// <summary>
        /// Example with the seven fields: Next on index 5 checks that field, moves to 6, reveals it
        /// and relabels the button CONTINUE. Next on index 6 then saves instead of advancing. A
        /// field that fails a check shows an alert and leaves _activeField unchanged.
        /// </summary>
        protected async void OnNextClicked(object sender, EventArgs args)
        {
            if (Details[_activeField].IsMandatory)
            {
                // The blank marker " " trims to empty, so an untouched mandatory field gets this
                // alert and never reaches its validator.
                if (string.IsNullOrEmpty(Details[_activeField].InputData?.Trim()))
                {
                    await DisplayAlert("Error", "This field cannot be left empty.", "OK");
                    return;
                }
            }
            
            if (!Details[_activeField].IsValid())
            {
                await DisplayAlert("Error", Details[_activeField].InvalidInputText, "OK");
                return;
            }

            if (_activeField == Details.Count - 1)
            {
                SaveAccountInformation();
                return;
            }
            
            // The early return above keeps _activeField below Count - 1 here, so this Math.Min has
            // no effect.
            _activeField = Math.Min(_activeField + 1, Details.Count - 1);

            Details[_activeField].IsVisible = true;
            
            if (_activeField == Details.Count - 1)
            {
                buttonNext.Text = "CONTINUE";
            }

            OnPropertyChanged(nameof(Details));
            App.Initializer.TimeoutTimer.Reset();
        }

        /// <summary>
        /// Rebuilds the fields, then prefills them again from AccountInfo or from the terminal
        /// profile.
        /// </summary>
        protected void OnClearClicked(object sender, EventArgs args)
        {
            _activeField = 0;
            // Index 0 is not the last field, so the label returns to NEXT along with the reset
            // index.
            buttonNext.Text = "NEXT";
            CreateDetails();
            LoadMerchantInformation();
        }
        
        protected override void OnAppearing()
        {
            base.OnAppearing();
            
            AccountInfo = App.Initializer.GetRegistrationController.AccountInfo;

            // It is not awaited, so ActualStep below is set before any prefill takes place.
            LoadMerchantInformation();
            
            App.Initializer.GetRegistrationController.ActualStep = Steps.Account;
        }

        /// <summary>
        /// These stay null unless the terminal-profile branch runs. Once set, they persist for the
        /// page's lifetime, Clear included, because nothing resets them.
        /// </summary>
        MerchantInfo merchant = null;
        
        string merchantZipCode;
        string merchantAddress;
        string merchantCountry;
        string merchantCity;
        string merchantState;
        
        /// <summary>
        /// async void: callers do not wait for it. Task.Yield lets the constructor or OnAppearing
        /// return first. The profile branch sets the fields on the main thread and raises its own
        /// change notification once they are filled.
        /// </summary>
        protected async void LoadMerchantInformation()
        {
            await Task.Yield();
            
            if (AccountInfo != null)
            {
                // Values from AccountInfo may be null; those fall back to the blank marker so
                // DeleteCharCommand and the Contains call in SaveAccountInformation always see a
                // string.
                _extraDetails[0].InputData = AccountInfo.BusinessName ?? " ";
                _extraDetails[1].InputData = AccountInfo.Phone ?? " ";
                _extraDetails[2].InputData = AccountInfo.Zip ?? " ";
                _extraDetails[3].InputData = AccountInfo.Email ?? " ";
                _extraDetails[4].InputData = AccountInfo.ContactName ?? " ";
                _extraDetails[5].InputData = AccountInfo.ResaleCertificate ?? " ";
                _extraDetails[6].InputData = AccountInfo.PromoCodeText() ?? " ";
            }
            else if (App.Initializer.IsRunningOnClover)
            {
                // If this returns null, the fields keep the blank markers that CreateDetails gave
                // them.
                merchant = await DependencyService.Get<IIntentResults>().GetMerchantInformation();
                if (merchant != null)
                {
                    Device.BeginInvokeOnMainThread(() =>
                    {
                        _extraDetails[0].InputData = merchant.Name;


                        // The address arrives as comma-separated key=value text and is lower-cased
                        // first, so every parsed part is lower case. For example, "zip=12345"
                        // becomes "12345". A key that is not found gives "".
                        var addressArray = merchant.Address.ToLower().Split(',').Select(x => x.Trim());
                        // addressArray is a lazy query, so each of these five lines re-runs the
                        // split and trim. Because Replace is applied to a string, each merchant*
                        // field ends up a string, possibly empty, and not null. That means the ??
                        // fallbacks in SaveAccountInformation do not take effect after this
                        // branch.
                        merchantZipCode = addressArray.Where(x => x.Contains("zip=")).DefaultIfEmpty("").First().Replace("zip=", "");
                        // Matches the segment containing the prefix and strips it. For example,
                        // "MerchantAddress{address1=1 Main St" becomes "1 main st".
                        merchantAddress = addressArray.Where(x => x.Contains("merchantaddress{address1=")).DefaultIfEmpty("").First().Replace("merchantaddress{address1=", "");
                        merchantCountry = addressArray.Where(x => x.Contains("country=")).DefaultIfEmpty("").First().Replace("country=", "");
                        merchantCity = addressArray.Where(x => x.Contains("city=")).DefaultIfEmpty("").First().Replace("city=", "");
                        merchantState = addressArray.Where(x => x.Contains("state=")).DefaultIfEmpty("").First().Replace("state=", "");
                        

                        _extraDetails[1].InputData = merchant.PhoneNumber;

                        // A blank zip is stored as "" rather than the " " marker. OnNextClicked
                        // still reports it as empty, and DeleteCharCommand turns it back into " ".
                        _extraDetails[2].InputData = String.IsNullOrWhiteSpace(merchantZipCode) ? "" : merchantZipCode;

                        // Keeps only the first space-separated word of the trimmed email.
                        _extraDetails[3].InputData = merchant.CloverAccountInfo.Email.Trim().Split(' ').FirstOrDefault() ?? " ";

                        OnPropertyChanged(nameof(Details));
                    });
                }
            }

            // For the AccountInfo branch this is the notification that shows the prefill. In the
            // profile branch it can run before the queued main-thread update, which raises its own
            // notification.
            OnPropertyChanged(nameof(Details));
        }

        private void SaveAccountInformation()
        {
            // The promo field does two jobs. "AG@" followed by digits sets AgentId, so "AG@42"
            // gives 42. A plain number such as "15" sets PromoCode. Anything else leaves both at
            // 0.
            var agentCode = _extraDetails[6].InputData;

            var agentCodeCheck = 0;
            // Contains matches anywhere in the text. For example, "xAG@5" becomes "x5", which
            // fails to parse and leaves AgentId at 0. The untouched marker " " also parses to 0 in
            // both checks.
            if (agentCode.Contains("AG@"))
            {
                int.TryParse(agentCode.Replace("AG@", ""), out agentCodeCheck);
            }
            
            var discountCode = 0;

            // TryParse already sets the value to 0 on failure; the assignment below repeats that.
            if (!int.TryParse(agentCode, out discountCode))
            {
                discountCode = 0;
            }
            

            // Field text is saved exactly as entered, so untouched optional fields are stored as
            // the single-space marker. PaymentType starts as Unknown, and the billing page later
            // sets it to ACH when it saves.
            var accountInformation = new AccountInformation()
            {
                BusinessName = _extraDetails[0].InputData,
                Phone = _extraDetails[1].InputData,
                Zip = _extraDetails[2].InputData,
                Email = _extraDetails[3].InputData,
                ContactName = _extraDetails[4].InputData,
                ResaleCertificate = _extraDetails[5].InputData,
                PromoCode = discountCode,
                SerialNumber = App.Initializer.Merchant.SerialNumber,
                PaymentType = EPaymentType.Unknown,
                AgentId = agentCodeCheck,
                Address = merchantAddress ?? AccountInfo?.Address,
                City = merchantCity ?? AccountInfo?.City,
                State = merchantState ?? AccountInfo?.State,
                Country = merchantCountry ?? AccountInfo?.Country,
            };

            App.Initializer.GetRegistrationController.AccountInfo = accountInformation;

            // The next page is installed before SaveRegistrationState runs, the same order the
            // billing page uses.
            App.Current.MainPage = App.Initializer.GetRegistrationController.GetNextStepPage();
            App.Initializer.GetRegistrationController.SaveRegistrationState();
        }
        
        /// <summary>
        /// Same layout switch as the billing page, but it also sets the keypad's Orientation to
        /// match.
        /// </summary>
        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);

            // Example: a 800x480 allocation gives landscape, a 60/40 column split and the keypad
            // in column 1. A 480x800 allocation gives a 65/35 row split and the keypad in row 1.
            var isPortrait = height > width;

            gridMainFrame.RowDefinitions.Clear();
            gridMainFrame.ColumnDefinitions.Clear();

            if (isPortrait)
            {
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition()
                    { Width = new GridLength(100, GridUnitType.Star) });

                gridMainFrame.RowDefinitions.Add(new RowDefinition()
                    { Height = new GridLength(65, GridUnitType.Star) });
                gridMainFrame.RowDefinitions.Add(new RowDefinition()
                    { Height = new GridLength(35, GridUnitType.Star) });

                // Unlike the billing page, the keypad's own Orientation is updated here on every
                // size change, together with its grid cell.
                this.keyboard.Orientation = Orientation.Portrait;

                Grid.SetColumn(keyboard, 0);
                Grid.SetRow(keyboard, 1);
            }
            else
            {
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition()
                    { Width = new GridLength(60, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition()
                    { Width = new GridLength(40, GridUnitType.Star) });

                gridMainFrame.RowDefinitions.Add(new RowDefinition()
                    { Height = new GridLength(100, GridUnitType.Star) });
                this.keyboard.Orientation = Orientation.Lanscape;
                Grid.SetColumn(keyboard, 1);
                Grid.SetRow(keyboard, 0);
            }
        }
    }
}
