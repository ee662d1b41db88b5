/*
 * Collects port-in details (contact name, phone to port, street address, old account number and
 * password) one field at a time through an on-screen keyboard, then copies them into the
 * activation order and swaps the main page to the review page. The constructor reads font sizes
 * and builds the button style, the field list and the keyboard commands before making the page its
 * own binding context. _activeField is shared by the keyboard commands and the Next and Clear
 * handlers: keys edit the active field, Next checks it and reveals the following one, and Clear
 * starts over. Keypresses and Next reset the app's timeout timer.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Input;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace IxvoLor
{
    /// <summary>
    /// Activation port in information page to ATT.
    /// </summary>
    public partial class ActivationPortInPageATT : ContentPage
    {
        /// <summary>
        /// Index into _extraDetails of the field that receives keystrokes; starts at 0, is advanced
        /// only by OnNextClicked and is reset to 0 by OnClearClicked.
        /// </summary>
        private int _activeField;

        /// <summary>
        /// Backing list for Details; CreateDetails replaces it whole, while the keyboard commands
        /// change its items in place and then raise Details so the bindings refresh.
        /// </summary>
        private List<FormField> _extraDetails;


        #region Properties

        /// <summary>
        /// Gets or sets the activation order.
        /// </summary>
        /// <value>The activation order.</value>
        public SimActivationOrder ActivationOrder { get; set; }

        /// <summary>
        /// Gets the name of the product.
        /// </summary>
        /// <value>The name of the product.</value>
        public string ProductName => App.Initializer.CurrentProduct.Product.Name;

        /// <summary>
        /// Gets the details.
        /// </summary>
        /// <value>The details.</value>
        public List<FormField> Details
        {
            get
            {
                return _extraDetails;
            }
            set
            {
                _extraDetails = value;
                // Raised on every set so the bound view rebuilds when CreateDetails swaps in a
                // fresh list, as happens after Clear.
                OnPropertyChanged("Details");
            }
        }

        /// <summary>
        /// Gets <b>AddCharCommand</b>
        /// </summary>
        /// <value>The add character command.</value>
        public ICommand AddCharCommand { get; protected set; }

        /// <summary>
        /// Gets <b>DeleteCharCommand</b> 
        /// </summary>
        /// <value>The delete character command.</value>
        public ICommand DeleteCharCommand { get; protected set; }

        /// <summary>
        /// Gets <b>PaymentMethodClickCommand</b>
        /// </summary>
        /// <value>The payment method click command.</value>
        public ICommand PaymentMethodClickCommand { get; protected set; }

        /// <summary>
        /// Gets or sets the size of the title.
        /// </summary>
        /// <value>The size of the title.</value>
        public int TitleSize { get; set; }

        /// <summary>
        /// Gets or sets the size of the sub title.
        /// </summary>
        /// <value>The size of the sub title.</value>
        public int SubTitleSize { get; set; }

        /// <summary>
        /// Gets or sets the size of the small.
        /// </summary>
        /// <value>The size of the small.</value>
        public int SmallSize { get; set; }

        /// <summary>
        /// Gets or sets the carrier services.
        /// </summary>
        /// <value>The carrier services.</value>
        public List<CarrierService> CarrierServices { get; set; }

        #endregion

        /// <summary>
        /// Initializes a new instance of the <see cref="ActivationPortInPageATT" /> class.
        /// </summary>
        /// <param name="selected">The selected.</param>
        public ActivationPortInPageATT(SimActivationOrder selected)
        {
            // Must come first: CreateDetails sets keyboard.ActualFace, and keyboard is a named
            // element that is only assigned once InitializeComponent has run.
            InitializeComponent();
            TitleSize = DependencyService.Get<IFontSize>().GetLargeSize();
            SubTitleSize = DependencyService.Get<IFontSize>().GetMediumSize();
            SmallSize = DependencyService.Get<IFontSize>().GetSmallSize();
            ActivationOrder = selected;
            CreateStyles();
            CreateDetails();
            CreateKeyboard();
            // The command properties raise no change notification, so they are created before the
            // binding context is set, letting the bindings read them when it is applied.
            BindingContext = this;
            // Registers the page with the main navigation's timeout; the handlers below call
            // TimeoutTimer.Reset on each input.
            App.Initializer.MainNavigation.PushTimeout(this);
        }

        /// <summary>
        /// Creates the keyboard.
        /// </summary>
        private void CreateKeyboard()
        {
            // Appends the key's text to the active field. An emptied field holds a single space,
            // which is dropped before the first real character, e.g. " " then "A" gives "A"; an
            // empty key value leaves the space in place.
            AddCharCommand = new Command<string>((string value) =>
            {
                if (_extraDetails[_activeField].InputData == " "
                    && value != "")
                {
                    _extraDetails[_activeField].InputData = "";
                }
                _extraDetails[_activeField].InputData += value;
                // For password fields, InputData keeps the real text and PaswordEffect updates the
                // masked copy in Data.
                if (_extraDetails[_activeField].TypeText == TypeText.Password)
                {
                    PaswordEffect(_extraDetails[_activeField], _extraDetails[_activeField].InputData);
                }

                OnPropertyChanged("Details");
                App.Initializer.TimeoutTimer.Reset();
            });

            // "CLR" empties the field first, so nothing is left for the single-character removal
            // that follows; any other key removes the last character, e.g. "abc" becomes "ab".
            DeleteCharCommand = new Command<string>((string value) =>
            {
                if (value == "CLR")
                {
                    _extraDetails[_activeField].InputData = "";
                }
                int length = _extraDetails[_activeField].InputData.Length;
                if (length > 0)
                {
                    _extraDetails[_activeField].InputData =
                        _extraDetails[_activeField].InputData.Substring(0, length - 1);
                }
                // An emptied field is stored as a single space, the value AddCharCommand
                // recognizes and replaces.
                if (_extraDetails[_activeField].InputData == "")
                {
                    _extraDetails[_activeField].InputData = " ";
                }
                // adding is false here, so PaswordEffect skips the brief reveal and only re-masks
                // the shortened text.
                if (_extraDetails[_activeField].TypeText == TypeText.Password)
                {
                    PaswordEffect(_extraDetails[_activeField], _extraDetails[_activeField].InputData,
                        false);
                }
                OnPropertyChanged("Details");
                App.Initializer.TimeoutTimer.Reset();
            });
        }

        /// <summary>
        /// Paswords the effect.
        /// </summary>
        /// <param name="passText">The pass text.</param>
        /// <param name="normalText">The normal text.</param>
        /// <param name="adding">if set to <c>true</c> [adding].</param>
        public void PaswordEffect(FormField passText, string normalText, bool adding = true)
        {
            // Runs on the main thread. When adding, the newest character is shown briefly: a
            // one-character text is copied as is, and longer text appends its last character to
            // the existing bullets. After 250 ms the whole value is masked. Example: with "ab"
            // shown as "••", typing c shows "••c" and then "•••".
            Device.BeginInvokeOnMainThread(async () =>
            {
                int length = normalText.Length;
                // Blank text, such as the single-space placeholder, skips the reveal step.
                if (!string.IsNullOrWhiteSpace(normalText) && adding)
                {
                    if (length == 1)
                    {
                        passText.Data = normalText;
                    }
                    else
                    {
                        passText.Data += normalText.Last().ToString();
                    }

                    OnPropertyChanged("Details");
                    await Task.Delay(250);
                    // A key pressed meanwhile (such as DEL) may have changed the value, so the
                    // mask follows the text as it is now.
                    normalText = passText.InputData;
                    length = normalText.Length;
                }
                // Non-blank text becomes one bullet per character; blank text, including the
                // single-space placeholder, is copied as is so Data matches InputData.
                if (!string.IsNullOrWhiteSpace(normalText))
                {
                    passText.Data = new string('•', length);
                }
                else
                {
                    passText.Data = normalText;
                }
                OnPropertyChanged("Details");
            });
        }

        /// <summary>
        /// Creates the styles.
        /// </summary>
        protected void CreateStyles()
        {
            // This entry is added to the dictionary created by InitializeComponent, which keeps
            // it alongside ButtonStyle.
            Resources.Add("PlusFontSize", DependencyService.Get<IFontSize>().GetPlusSize());
            // Medium font, dark text, light 1-unit border with radius 2, bold and a pale green
            // background; the page's markup can reach it through the ButtonStyle key.
            var normalButtonStyle = new Style(typeof(Button));

            normalButtonStyle.Setters.Add(new Setter
            {
                Property = Button.FontSizeProperty,
                Value = DependencyService.Get<IFontSize>().GetMediumSize()
            });
            normalButtonStyle.Setters.Add(new Setter
            {
                Property = Button.TextColorProperty,
                Value = Xamarin.Forms.Color.FromHex("#3a3a3a")
            });
            normalButtonStyle.Setters.Add(new Setter
            {
                Property = Button.BorderColorProperty,
                Value = Xamarin.Forms.Color.FromHex("#d6d6d6")
            });
            normalButtonStyle.Setters.Add(new Setter
            {
                Property = Button.BorderWidthProperty,
                Value = 1
            });
            normalButtonStyle.Setters.Add(new Setter
            {
                Property = Button.BorderRadiusProperty,
                Value = 2
            });
            normalButtonStyle.Setters.Add(new Setter
            {
                Property = Button.FontAttributesProperty,
                Value = FontAttributes.Bold
            });

            // Unqualified, this resolves to the BackgroundColorProperty inherited from
            // VisualElement, which Button shares.
            normalButtonStyle.Setters.Add(new Setter
            {
                Property = BackgroundColorProperty,
                Value = Xamarin.Forms.Color.FromHex("e9ffe9")
            });

            var buttonStyle = normalButtonStyle;


            // Resource keys must be unique, so CreateStyles is run only once, from the
            // constructor.
            Resources.Add("ButtonStyle", buttonStyle);


        }

        /// <summary>
        /// Called when [tapped product name].
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="args">The <see cref="EventArgs" /> instance containing the event data.</param>
        public async void OnTappedProductName(object sender, EventArgs args)
        {
            // Shows the product information modally over this page, so the form keeps what has
            // been typed.
            await Navigation.PushModalAsync(new IxvoLor.Pages.Prepaid.ProductInfo(App.Initializer.CurrentProduct));
        }

        /// <summary>
        /// Creates the details.
        /// </summary>
        private void CreateDetails()
        {
            // Also called by Clear. It sets the keyboard to Alpha to match the first field and
            // replaces all nine fields, discarding earlier input. GoToNextStep reads the fields by
            // position, so the list order matters.
            keyboard.ActualFace = KeyboardFace.Alpha;
            Details = new List<FormField>
            {
                new FormField
                {
                    // Only this entry sets IsVisible; OnNextClicked makes each later entry visible
                    // as the user reaches it.
                    Label = "Contact First Name",
                    IsVisible = true,
                    Keyboard = KeyboardFace.Alpha,
                    IsMandatory = true
                },
                new FormField
                {
                    Label = "Contact Last Name",
                    Keyboard = KeyboardFace.Alpha,
                    IsMandatory = true
                },
                new FormField
                {
                    Label = "Phone to port",
                    Keyboard = KeyboardFace.Numeric,
                    IsMandatory = true,
                    Validator = Filters.IsValidPhone,
                    InvalidInputText = "Invalid phone number."
                },
                new FormField
                {
                    Label = "Street Number",
                    Keyboard = KeyboardFace.Numeric,
                    IsMandatory = true
                },
                new FormField
                {
                    Label = "Street Name",
                    Keyboard = KeyboardFace.Alpha,
                    IsMandatory = true
                },
                new FormField
                {
                    Label = "City",
                    Keyboard = KeyboardFace.Alpha,
                    IsMandatory = true
                },
                new FormField
                {
                    Label = "State",
                    Keyboard = KeyboardFace.Alpha,
                    IsMandatory = true
                },
                new FormField
                {
                    Label = "Account Number",
                    Keyboard = KeyboardFace.Alpha,
                    IsMandatory = true
                },
                new FormField
                {
                    Label = "Account Password",
                    Keyboard = KeyboardFace.Alpha,
                    IsMandatory = true,
                    TypeText = TypeText.Password
                },
            };
        }

        /// <summary>
        /// Goes to next step.
        /// </summary>
        public void GoToNextStep()
        {
            // Indices 0 to 8 follow the order in CreateDetails. For the password field, InputData
            // holds the real text, while Data holds only the mask.
            ActivationOrder.FirstName = Details[0].InputData;
            ActivationOrder.LastName = Details[1].InputData;
            ActivationOrder.PhoneToPort = Details[2].InputData;
            ActivationOrder.StreetNumber = Details[3].InputData;
            ActivationOrder.StreetName = Details[4].InputData;
            ActivationOrder.City = Details[5].InputData;
            ActivationOrder.State = Details[6].InputData;
            ActivationOrder.OldAccountNumber = Details[7].InputData;
            ActivationOrder.OldAccountPassword = Details[8].InputData;
            // Replaces the whole main page rather than pushing onto the navigation stack.
            Application.Current.MainPage = new ActivationReviewInfoATT(ActivationOrder);
        }

        /// <summary>
        /// Called when [next clicked].
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="args">The <see cref="System.EventArgs" /> instance containing the event data.</param>
        protected async void OnNextClicked(object sender, System.EventArgs args)
        {
            // Only the active field is checked. Trimming makes the single-space placeholder count
            // as empty, so a field typed and then fully deleted still raises the alert.
            if (Details[_activeField].IsMandatory)
            {
                if (string.IsNullOrEmpty(Details[_activeField].InputData?.Trim()))
                {
                    await DisplayAlert("Required Field",
                        "This field cannot be left empty.", "OK");
                    return;
                }
            }
            // Uses the field's own check; the phone entry supplies Filters.IsValidPhone and its
            // message.
            if (!Details[_activeField].IsValid())
            {
                await DisplayAlert("Invalid Data", Details[_activeField].InvalidInputText, "OK");
                return;
            }
            // On the last field, Next commits the form instead of advancing.
            if (_activeField == (Details.Count - 1))
            {
                GoToNextStep();
                return;
            }

            // Moves to the next field, capped at the last index, and switches the keyboard face,
            // e.g. going from Contact Last Name (index 1) to Phone to port (index 2) switches to
            // Numeric.
            _activeField = Math.Min(_activeField + 1, Details.Count - 1);
            keyboard.ActualFace = Details[_activeField].Keyboard;
            Details[_activeField].IsVisible = true;

            // Reached when the password field (index 8) becomes active, so the next press submits.
            if (_activeField == (Details.Count - 1))
            {
                buttonNext.Text = "CONTINUE";
            }

            OnPropertyChanged("Details");
            App.Initializer.TimeoutTimer.Reset();
        }

        /// <summary>
        /// Called when [clear clicked].
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="args">The <see cref="System.EventArgs" /> instance containing the event data.</param>
        protected void OnClearClicked(object sender, System.EventArgs args)
        {
            // Starts over at the first field; CreateDetails goes through the Details setter, which
            // raises the change for the view.
            _activeField = 0;
            buttonNext.Text = "NEXT";
            CreateDetails();
        }

        /// <summary>
        /// Called when [appearing].
        /// </summary>
        protected override void OnAppearing()
        {
            base.OnAppearing();
            // Adds the port-in section to the header and marks PortInInfo as the current step.
            activationHeader.AddPortInSection();
            activationHeader.BuildStepsControl(EActivationStep.PortInInfo);
        }

        /// <summary>
        /// Called when [size allocated].
        /// </summary>
        /// <param name="width">The width.</param>
        /// <param name="height">The height.</param>
        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);

            // A square size counts as landscape.
            var isPortrait = height > width;

            // The definitions are cleared on every call so repeated size allocations do not pile
            // up rows and columns. Portrait uses one column and 65/35 rows with the keyboard in
            // the bottom row.
            gridMainFrame.RowDefinitions.Clear();
            gridMainFrame.ColumnDefinitions.Clear();
            if (isPortrait)
            {
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(100, GridUnitType.Star) });
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(65, GridUnitType.Star) });
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(35, GridUnitType.Star) });
                keyboard.Orientation = Orientation.Portrait;
                Grid.SetColumn(keyboard, 0);
                Grid.SetRow(keyboard, 1);
                return;
            }
            // Landscape uses 60/40 columns and a single row, with the keyboard in the right
            // column.
            gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(60, GridUnitType.Star) });
            gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(40, GridUnitType.Star) });
            gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(100, GridUnitType.Star) });
            keyboard.Orientation = Orientation.Lanscape;
            Grid.SetColumn(keyboard, 1);
            Grid.SetRow(keyboard, 0);

        }
    }
}
