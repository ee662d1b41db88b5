/*
 * Collects the contact, phone number and former carrier account details needed to port a number
 * in, one field at a time. It then copies them into the activation order and replaces the main
 * page with a review page. The constructor builds the field list, wires an on-screen keyboard
 * whose commands edit only the field at _activeField, and starts an asynchronous lookup of
 * supported carriers. OnNextClicked checks the current field and then either advances
 * _activeField, revealing the next field and switching the keyboard face, or calls GoToNextStep on
 * the last field. Key presses and Next reset the shared inactivity timer, and the provider field
 * is filled through a picker rather than the keyboard.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Input;
using Acr.UserDialogs;
using IxvoLor.Pages.Prepaid;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace IxvoLor
{
    public partial class ActivationPortInPage : ContentPage
    {
        /// <summary>
        /// Index into Details of the field that receives keyboard input; it starts at 0, moves
        /// forward only through OnNextClicked, returns to 0 on clear, and stays within 0 to
        /// Details.Count - 1.
        /// </summary>
        private int _activeField;
        private List<FormField> _extraDetails;
        public SimActivationOrder ActivationOrder { get; set; }
        public string ProductName => App.Initializer.CurrentProduct.Product.Name;
        /// <summary>
        /// Items are edited in place throughout the page, so callers raise the "Details" change
        /// themselves after changing a field; the setter only notifies when the whole list is
        /// replaced.
        /// </summary>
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
        public ICommand PaymentMethodClickCommand { get; protected set; }
        public int TitleSize { get; set; }
        public int SubTitleSize { get; set; }
        public int SmallSize { get; set; }
        public List<CarrierService> CarrierServices { get; set; }
        /// <summary>
        /// InitializeComponent runs first because the later setup uses named controls such as
        /// keyboard and ProviderPicker. The font sizes have no change notification, so they are set
        /// before the binding context is assigned.
        /// </summary>
        public ActivationPortInPage(SimActivationOrder selected)
        {
            
            InitializeComponent();
            TitleSize = DependencyService.Get<IFontSize>().GetLargeSize();
            SubTitleSize = DependencyService.Get<IFontSize>().GetMediumSize();
            SmallSize = DependencyService.Get<IFontSize>().GetSmallSize();
            // The carrier lookup is posted to the main thread, so it runs after the constructor
            // returns, and CarrierServices stays null until it finishes, which
            // PickerForActiveField waits on. An empty result alerts the user, pops this page's
            // timeout entry and shows the page now on top of the navigation stack.
            Device.BeginInvokeOnMainThread(async () =>
            {
                var portInService = new PortInNetwork();
                CarrierServices = await portInService.GetPortInCarriers(selected.ProductMainCode) ?? new List<CarrierService>();
                if (CarrierServices == null || !CarrierServices.Any())
                {
                    await UserDialogs.Instance.AlertAsync("You cannot to do PortIn right now because was imposible to look up the supported carriers.", "Try Port In later", "Try later");
                    App.Initializer.MainNavigation.PopTimeout();
                    Application.Current.MainPage = App.Initializer.MainNavigation.Peek();
                }

                OnPropertyChanged("CarrierServices");
            });
            ActivationOrder = selected;
            CreateStyles();
            CreateDetails();
            CreateKeyboard();
            // The page is its own binding context, so the XAML binds directly to Details, the
            // commands and the size properties.
            this.BindingContext = this;
            // Registers the page with the timeout navigation; the empty-carrier path above pops it
            // again.
            App.Initializer.MainNavigation.PushTimeout(this);
        }

        private void CreateKeyboard()
        {
            // Appends the pressed key to the active field. A picker field takes no typed text and
            // opens the provider picker instead.
            AddCharCommand = new Command<string>(value =>
            {
                if (_extraDetails[_activeField].TypeText == TypeText.Picker)
                {
                    Device.BeginInvokeOnMainThread(() => PickerForActiveField());
                    return;
                }

                // A single space is the placeholder DeleteCharCommand leaves in an emptied field;
                // it is dropped before appending, so " " plus "a" gives "a". An empty key value
                // keeps the placeholder.
                if((_extraDetails[_activeField].InputData==" ") && (value!=""))
                {
                    _extraDetails[_activeField].InputData = "";
                }

                _extraDetails[_activeField].InputData += value;
                if (_extraDetails[_activeField].TypeText == TypeText.Password)
                {
                    PaswordEffect(_extraDetails[_activeField], _extraDetails[_activeField].InputData);
                }
                OnPropertyChanged("Details");
                // Each keystroke restarts the app-wide inactivity timer.
                App.Initializer.TimeoutTimer.Reset();
            });
            // Removes the last character of the active field, or the whole text when the key value
            // is "CLR". Example: "abc" becomes "ab"; "a" becomes "" and is then set to the " "
            // placeholder, which is also the result of "CLR".
            DeleteCharCommand = new Command<string>(value =>
            {
                if (_extraDetails[_activeField].TypeText == TypeText.Picker)
                {
                    Device.BeginInvokeOnMainThread(() => PickerForActiveField());
                    return;
                }

                if (value == "CLR") _extraDetails[_activeField].InputData = "";
                int textLen = _extraDetails[_activeField].InputData.Length;
                if (textLen > 0) _extraDetails[_activeField].InputData = _extraDetails[_activeField].InputData.Substring(0, textLen - 1);
                if (_extraDetails[_activeField].InputData == "") _extraDetails[_activeField].InputData = " ";
                if (_extraDetails[_activeField].TypeText == TypeText.Password)
                {
                    PaswordEffect(_extraDetails[_activeField], _extraDetails[_activeField].InputData, false);
                }
                OnPropertyChanged("Details");
                App.Initializer.TimeoutTimer.Reset();
            });
        }
        /// <summary>
        /// Keeps Data as the displayed form of a password field while InputData holds the real
        /// text. When a character is added it is shown in clear for 250 ms before the whole value
        /// is masked; when deleting, the mask is redrawn at once. Example: InputData "ab" with Data
        /// "•" shows "•b", then "••". A blank or " " value is copied as is, so the placeholder
        /// stays unmasked.
        /// </summary>
        public void PaswordEffect(FormField passText, string normalText,bool adding=true)
        {
            Device.BeginInvokeOnMainThread(async () => {
                int textLen = normalText.Length;
                if (!string.IsNullOrWhiteSpace(normalText) && adding)
                {
                    if (textLen == 1)
                    {
                        passText.Data = normalText;
                    }
                    else
                    {
                        passText.Data = passText.Data + normalText.Last();
                    }
                    OnPropertyChanged("Details");
                    await Task.Delay(250);
                    // InputData is read again after the delay because more keys may have been
                    // typed meanwhile, and the mask length has to match the current text.
                    normalText = passText.InputData;
                    textLen = normalText.Length;
                }
                if (!string.IsNullOrWhiteSpace(normalText))
                {
                    passText.Data = new string('•', (textLen));
                }
                else
                {
                    passText.Data = normalText;
                }
                OnPropertyChanged("Details");
            });
        }
        /// <summary>
        /// Runs once from the constructor; ResourceDictionary.Add throws on a key that already
        /// exists.
        /// </summary>
        protected void CreateStyles()
        {
            this.Resources.Add("PlusFontSize", DependencyService.Get<IFontSize>().GetPlusSize());
            // Styles
            Style stylesButton = new Style(typeof(Button))
            {
                Setters = {
                    new Setter {
                        Property = Button.FontSizeProperty,
                        Value = DependencyService.Get<IFontSize>().GetMediumSize()
                    },
                    new Setter {
                        Property = Button.TextColorProperty,
                        Value = Color.FromHex("#3a3a3a")
                    },
                    new Setter {
                        Property = Button.BorderColorProperty,
                        Value = Color.FromHex("#d6d6d6")
                    },
                    new Setter {
                        Property = Button.BorderWidthProperty,
                        Value = 1
                    },
                    new Setter {
                        Property = Button.BorderRadiusProperty,
                        Value = 2
                    },
                    new Setter {
                        Property = Button.FontAttributesProperty,
                        Value = FontAttributes.Bold
                    },
                    new Setter {
                        Property = Button.BackgroundColorProperty,
                        Value = Color.FromHex("e9ffe9")
                    },

                },
            };
            Resources.Add("ButtonStyle", stylesButton);
        }

        /// <summary>
        /// Opens the current product's details as a modal page over this one.
        /// </summary>
        public async void OnTappedProductName(object sender, EventArgs args)
        {
            await Navigation.PushModalAsync(new ProductInfo(App.Initializer.CurrentProduct));
        }

        /// <summary>
        /// Acts only while the picker has focus, so a change made while it is unfocused, such as
        /// clearing SelectedItem in CreateDetails, writes nothing into the field. The chosen
        /// carrier's name becomes the displayed value of the active field.
        /// </summary>
        public void SelectedProviderChanged(object sender, EventArgs args)
        {
            if (ProviderPicker.IsFocused)
            {
                ProviderPicker.Unfocus();
                Details[_activeField].InputData = ((CarrierService)ProviderPicker.SelectedItem).Name;
                OnPropertyChanged("Details");
            }
        }
        /// <summary>
        /// Unfocusing first means Focus reopens the picker even when it already has focus.
        /// </summary>
        public void SelectProviderClicked(object sender, EventArgs args)
        {
            if (ProviderPicker.IsFocused)
            {
                ProviderPicker.Unfocus();
            }

            ProviderPicker.Focus();
        }
        /// <summary>
        /// Only the first field starts visible; OnNextClicked reveals each later one as the user
        /// reaches it. Resetting the keyboard face and picker selection lets OnClearClicked reuse
        /// this to restart the form.
        /// </summary>
        private void CreateDetails()
        {
            keyboard.ActualFace = KeyboardFace.Alpha;
            ProviderPicker.SelectedItem = null;

            // The confirmation validator compares with Details[Count - 2], the "Account Password"
            // entry at index 5 of these seven fields.
            Details = new List<FormField>
            {
                new FormField {Label = "Contact First Name", IsVisible = true, Keyboard = KeyboardFace.Alpha, IsMandatory=true },
                new FormField {Label = "Contact Last Name", Keyboard = KeyboardFace.Alpha, IsMandatory=true },
                new FormField {Label = "Phone to port", Keyboard = KeyboardFace.Numeric, IsMandatory=true, Validator= Filters.IsValidPhone , InvalidInputText="Invalid phone number."},
                new FormField {Label = "Account Service Provider", Keyboard = KeyboardFace.Alpha, IsMandatory=true , TypeText=TypeText.Picker},
                new FormField {Label = "Account Number", Keyboard = KeyboardFace.Alpha, IsMandatory=true },
                new FormField {Label = "Account Password", Keyboard = KeyboardFace.Alpha, IsMandatory=true , TypeText=TypeText.Password},
                new FormField {Label = "Confirm Password", Keyboard = KeyboardFace.Alpha, IsMandatory=true , Validator= x => Details[Details.Count-2].InputData == x , InvalidInputText= "Password doesn't match.", TypeText=TypeText.Password},
                
            };
        }

        /// <summary>
        /// Fields 0, 1, 2, 4 and 5 are copied by index, so reordering the list in CreateDetails
        /// changes what is stored. Index 3 only displays the carrier name; the stored name and Id
        /// come from the picker selection, with an empty name and Id 0 when nothing is selected.
        /// The confirmation at index 6 is not copied.
        /// </summary>
        public void GoToNextStep()
        {
            ActivationOrder.FirstName = Details[0].InputData;
            ActivationOrder.LastName = Details[1].InputData;
            ActivationOrder.PhoneToPort = Details[2].InputData;
            var providerId = ProviderPicker.SelectedItem ?? new CarrierService { Name = "", Id = 0 };
            var provider = (CarrierService)providerId;
            ActivationOrder.OldCarrierName = provider.Name;
            ActivationOrder.OldCarrierId = provider.Id;
            ActivationOrder.OldAccountNumber = Details[4].InputData;
            ActivationOrder.OldAccountPassword = Details[5].InputData;
            Application.Current.MainPage = new ActivationReviewInfo(ActivationOrder);
        }

        /// <summary>
        /// Checks apply to the active field only. A mandatory field must be non-blank after
        /// trimming, which also rejects the " " placeholder. The field must also pass IsValid, and
        /// a failure shows that field's InvalidInputText.
        /// </summary>
        protected async void OnNextClicked(object sender, EventArgs args)
        {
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

            // With seven fields, pressing Next on index 6 submits; on index 5 it moves to 6 and
            // relabels the button "CONTINUE".
            if (_activeField == Details.Count - 1)
            {
                GoToNextStep();
                return;
            }

            _activeField = Math.Min(_activeField + 1, Details.Count - 1);
            keyboard.ActualFace = Details[_activeField].Keyboard;
            Details[_activeField].IsVisible = true;
            // Opens the provider picker straight away when the newly active field is the carrier
            // field.
            PickerForActiveField();
            
            if (_activeField == Details.Count - 1)
            {
                buttonNext.Text = "CONTINUE";
            }
            OnPropertyChanged("Details");
            App.Initializer.TimeoutTimer.Reset();
        }

        /// <summary>
        /// Does nothing for fields that aren't pickers. For the carrier field it shows a loading
        /// dialog while the constructor's lookup is still pending, then opens the picker.
        /// </summary>
        public async void PickerForActiveField()
        {
            if (Details[_activeField].TypeText == TypeText.Picker)
            {
                if (CarrierServices == null)
                {
                    using (UserDialogs.Instance.Loading("Getting Providers..."))
                    {
                        // Polls every 500 ms until the carrier lookup in the constructor has set
                        // the list. If the lookup returns null the constructor stores an empty
                        // list instead, so this loop still ends.
                        while (CarrierServices == null)
                        {
                            await Task.Delay(500);
                        }
                        await Task.Delay(100);
                    }
                }
                SelectProviderClicked(null, null);
            }
        }
        /// <summary>
        /// Restarts the form at the first field with fresh, empty entries and the original button
        /// label.
        /// </summary>
        protected void OnClearClicked(object sender, EventArgs args)
        {
            _activeField = 0;
            buttonNext.Text = "NEXT";
            CreateDetails();
        }

        /// <summary>
        /// Each time the page appears, the shared header shows the port-in section with the port-in
        /// step marked.
        /// </summary>
        protected override void OnAppearing()
        {
            base.OnAppearing();
            this.activationHeader.AddPortInSection();
            this.activationHeader.BuildStepsControl(EActivationStep.PortInInfo);
        }

        /// <summary>
        /// Rebuilds the grid on each size change; clearing first keeps row and column definitions
        /// from piling up. Portrait stacks the form over the keyboard in 65/35 rows, and landscape
        /// puts them side by side in 60/40 columns.
        /// </summary>
        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);

            var isPortrait = height > width;
            gridMainFrame.RowDefinitions.Clear();
            gridMainFrame.ColumnDefinitions.Clear();
            if (isPortrait)
            {
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(100, GridUnitType.Star) });
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(65, GridUnitType.Star) });
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(35, GridUnitType.Star) });
                this.keyboard.Orientation = Orientation.Portrait;
                Grid.SetColumn(this.keyboard, 0);
                Grid.SetRow(this.keyboard, 1);
            }
            else
            {
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(60, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(40, GridUnitType.Star) });
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(100, GridUnitType.Star) });
                this.keyboard.Orientation = Orientation.Lanscape;
                Grid.SetColumn(this.keyboard, 1);
                Grid.SetRow(this.keyboard, 0);
            }
        }
    }
}
