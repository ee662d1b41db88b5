/*
 * Collects a sender phone number on an on-screen keypad before handing the order on to the
 * place-order step. The constructor copies the amount from the shared AddOrderRequest, then picks
 * a prompt from the product's ExtraDetails code, and finally binds the page to itself. The keypad
 * commands edit PhoneNumber and reset App.Initializer.TimeoutTimer on each press. On Continue the
 * same code chooses the validation, the trimmed number is written into the request, and the app's
 * root page is replaced. The grid is rebuilt for portrait or landscape whenever the page is
 * resized.
 */
using System;
using System.Windows.Input;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace IxvoLor
{
    public partial class ExtraDetailsPage : ContentPage
    {
        /// <summary>
        /// Its ExtraDetails code is read both at construction and on Continue, so the prompt and
        /// the validation always agree.
        /// </summary>
        private readonly Product product;
        public Product Product => product;

        /// <summary>
        /// Shared with the caller and passed on to PlaceOrderPage; this page only fills in
        /// SenderPhoneNumber on it.
        /// </summary>
        private readonly AddOrderRequest orderRequest;

        /// <summary>
        /// These raise no change notification, so they reach bindings only if set before
        /// BindingContext is assigned at the end of the constructor.
        /// </summary>
        public bool PhoneInputVisible { get; set; }
        public bool FullKeyboardVisible { get; set; }
        public bool NumericKeyboardVisible { get; set; }

        public string InputTitle { get; set; } = " ";

        public decimal SelectedAmount { get; set; } = 0.0M;

        /// <summary>
        /// Starts as a single space rather than empty, and typed keys are appended after it, so
        /// readers trim before use: typing 5 then 1 gives " 51".
        /// </summary>
        string phoneNumber = " ";
        public string PhoneNumber
        {
            get
            {
                return phoneNumber;
            }
            set
            {
                phoneNumber = value;
                OnPropertyChanged(nameof(PhoneNumber));
            }
        }

        public ICommand AddCharCommand { get; protected set; }
        public ICommand DeleteCharCommand { get; protected set; }

        public ExtraDetailsPage(Product product, AddOrderRequest orderRequest)
        {
            this.product = product;
            this.orderRequest = orderRequest;
            this.SelectedAmount = orderRequest.Amount;

            // Must run before InitExtraDetails, which sets keyboard.ActualFace on an element
            // created from the XAML.
            InitializeComponent();
            InitExtraDetails(product.ExtraDetails);
            InitializeStyles();

            // Assigned last so that the prompt, visibility flag and keypad commands set above are
            // already in place when bindings first read them.
            BindingContext = this;
            App.Initializer.MainNavigation.PushTimeout(this);
        }

        private void InitializeStyles()
        {
            Style buttonStyle = new Style(typeof(Button))
            {
                Setters =
                {
                    new Setter { Property = Button.FontSizeProperty, Value = DependencyService.Get<IFontSize>().GetLargeSize() },
                    new Setter { Property = Button.TextColorProperty, Value = Color.FromHex("#3a3a3a") },
                    new Setter { Property = Button.BorderColorProperty, Value = Color.FromHex("#d6d6d6") },
                    new Setter { Property = Button.BorderWidthProperty, Value = 1 },
                    new Setter { Property = Button.BorderRadiusProperty, Value = 2 },
                    new Setter { Property = Button.FontAttributesProperty, Value = FontAttributes.Bold }
                }
            };

            // A fresh dictionary replaces whatever Resources held, and the button style is stored
            // in it under the key "ButtonStyle".
            Resources = new ResourceDictionary();
            Resources.Add("ButtonStyle", buttonStyle);
        }

        void InitializeKeyBoardCommands()
        {
            // "@" is dropped and other keys are lowercased before appending; every press, dropped
            // or not, resets the timeout timer.
            AddCharCommand = new Command<string>(value =>
            {
                if (value != "@")
                {
                    PhoneNumber += value.ToLower();
                }
                App.Initializer.TimeoutTimer.Reset();
            });
            // "CLR" empties the text and any other key removes the last character: " 51" becomes "
            // 5", then " ", then "", which is turned back into the single space.
            DeleteCharCommand = new Command<string>(value =>
            {
                if (value == "CLR")
                {
                    PhoneNumber = "";
                }
                else if (PhoneNumber.Length > 0)
                {
                    PhoneNumber = PhoneNumber.Substring(0, PhoneNumber.Length - 1);
                }
                if (string.IsNullOrEmpty(PhoneNumber))
                {
                    PhoneNumber = " ";
                }
                App.Initializer.TimeoutTimer.Reset();
            });
        }

        void InitExtraDetails(string extraDetails)
        {
            // Both codes open the numeric phone prompt with the same title; any other code, null
            // included, leaves the phone input hidden and the keypad commands unset.
            switch (extraDetails)
            {
                case "54":
                    InitPhoneNumber("Enter the Sender Phone Number");
                    break;
                case "53":
                    InitPhoneNumber("Enter the Sender Phone Number");
                    break;
                default:
                    break;
            }
        }

        private bool ValidateExtraDetails(string extraDetails)
        {
            // Mirrors InitExtraDetails: codes that showed the phone input require a valid number,
            // while every other code passes.
            switch (extraDetails)
            {
                case "54":
                    return ValidatePhoneNumber(this.PhoneNumber);
                case "53":
                    return ValidatePhoneNumber(this.PhoneNumber);
                default:
                    return true;
            }
        }

        /// <summary>
        /// The order goes on only after validation; the current phone text, without surrounding
        /// spaces, is copied onto the shared order request.
        /// </summary>
        void ContinueClicked(object sender, EventArgs args)
        {
            if (!ValidateExtraDetails(this.product.ExtraDetails))
            {
                return;
            }

            // For codes without the phone input the text is still the single space, so an empty
            // string is stored.
            orderRequest.SenderPhoneNumber = this.PhoneNumber?.Trim();
            // Replaces the whole root page rather than pushing a new page.
            Application.Current.MainPage = new PlaceOrderPage(null, orderRequest);
        }

        /// <summary>
        /// Only length is checked, ignoring surrounding spaces: under 8 characters shows an alert
        /// and fails.
        /// </summary>
        bool ValidatePhoneNumber(string phoneNumber)
        {
            // A null argument makes the lifted comparison false, so no alert is shown and the
            // final check returns false; " 1234567" trims to 7 characters and fails, while "
            // 12345678" passes.
            if (phoneNumber?.Trim().Length < 8)
            {
                DisplayAlert("Invalid Phone Number !", "You need to enter a valid phone number.\n\nUse the keypad on your screen to type the digits of the phone you would like to reload.", "OK");
                return false;
            }
            return phoneNumber != null;
        }

        void InitPhoneNumber(string inputTittle)
        {
            PhoneInputVisible = true;
            keyboard.ActualFace = KeyboardFace.Numeric;
            InputTitle = inputTittle;
            // The keypad commands are created only here, so only the phone codes get them.
            InitializeKeyBoardCommands();
        }

        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);
            // Equal width and height count as landscape.
            bool isPortrait = height > width;
            // Runs on every size change, so the old definitions are cleared first to keep rows and
            // columns from piling up.
            gridMainFrame.ColumnDefinitions.Clear();
            gridMainFrame.RowDefinitions.Clear();
            if (isPortrait)
            {
                // Portrait stacks two rows split 60:40 in one column; landscape uses one row with
                // two columns split 60:40.
                gridMainFrame.RowDefinitions.Add(new RowDefinition() { Height = new GridLength(60, GridUnitType.Star) });
                gridMainFrame.RowDefinitions.Add(new RowDefinition() { Height = new GridLength(40, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition() { Width = new GridLength(100, GridUnitType.Star) });
                keyboard.Orientation = Orientation.Portrait;
                gridInsideFrame.RowDefinitions[0].Height = new GridLength(10, GridUnitType.Star);
            }
            else
            {
                gridMainFrame.RowDefinitions.Add(new RowDefinition() { Height = new GridLength(100, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition() { Width = new GridLength(60, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition() { Width = new GridLength(40, GridUnitType.Star) });
                keyboard.Orientation = Orientation.Lanscape;
                gridInsideFrame.RowDefinitions[0].Height = new GridLength(15, GridUnitType.Star);
            }
            RotationHelper.FixToolBar(isPortrait, rootLayout);
        }
    }
}
