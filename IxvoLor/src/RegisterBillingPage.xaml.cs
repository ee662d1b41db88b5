/*
 * Collects ACH bank details through an on-screen keypad, one field at a time: the routing number
 * first, then the account number. The keypad commands edit the InputData of the field at index
 * _activeField. OnNextClicked validates that field, then either reveals the next one or, on the
 * last field, hands both values to the registration controller and moves to the next registration
 * page. A single space acts as the blank marker for field text: AddCharCommand drops it before the
 * first real character, and DeleteCharCommand restores it when the text runs out. Each edit or
 * step raises a Details change and resets the shared timeout timer, and OnSizeAllocated places the
 * keypad below the form in portrait and beside it in landscape.
 */
using System;
using System.Windows.Input;
using Xamarin.Forms;
using System.Collections.Generic;
using System.Linq;

namespace IxvoLor
{
    public partial class RegisterBillingPage : ContentPage
    {
        public AccountBillingInformation BillingInfo { get; set; }
        

        /// <summary>
        /// Index into Details of the field the keypad edits. It must stay below Details.Count,
        /// because every command indexes with it unchecked. OnNextClicked advances it and
        /// OnClearClicked sets it back to 0.
        /// </summary>
        private int _activeField = 0;

        private List<FormField> _extraDetails;
        public List<FormField> Details
        {
            get
            {
                return _extraDetails;
            }
            set
            {
                _extraDetails = value;

                // Editing an item in place does not go through this setter, so the keypad commands
                // raise this change themselves to make the bindings re-read the list.
                OnPropertyChanged(nameof(Details));
            }
        }


        public ICommand AddCharCommand { get; protected set; }
        public ICommand DeleteCharCommand { get; protected set; }
        public ICommand PaymentMethodClickCommand { get; protected set; }

        public string CustomerServiceInfo
        {
            get
            {
                return "Customer Service: " + AlrirenNumbers.CustomerServiceActivation;
            }
        }

        public int TitleSize { get; set; }
        public int SubTitleSize { get; set; }
        public int SmallSize { get; set; }

        public RegisterBillingPage()
        {
            InitializeComponent();

            TitleSize = DependencyService.Get<IFontSize>().GetLargeSize();
            SubTitleSize = DependencyService.Get<IFontSize>().GetMediumSize();
            SmallSize = DependencyService.Get<IFontSize>().GetSmallSize();

            // This reference is read once, here. OnAppearing and OnClearClicked reload the fields
            // from it, not from whatever the controller holds later.
            BillingInfo = App.Initializer.GetRegistrationController.BillingInfo;

            // The commands and Details are assigned before BindingContext is set, because the
            // command properties raise no change notification and the first binding pass must
            // already see them.
            CreateStyles();
            CreateDetails();
            CreateKeyboard();
            
            this.BindingContext = this;
            App.Initializer.MainNavigation.PushTimeout(this);
        }


        protected override void OnAppearing()
        {
            base.OnAppearing();

            LoadBillingInformation();
            // Each appearance records ACH as the controller's current step.
            App.Initializer.GetRegistrationController.ActualStep = Steps.Ach;
        }

        private void CreateKeyboard()
        {
            AddCharCommand = new Command<string>(value =>
            {
                // Example: the field holds the blank marker " " and the key "7" arrives, so the
                // text is emptied and then becomes "7". An empty key value leaves the marker in
                // place.
                if (_extraDetails[_activeField].InputData == " " && value != "")
                    _extraDetails[_activeField].InputData = "";

                _extraDetails[_activeField].InputData += value;

                OnPropertyChanged(nameof(Details));
                App.Initializer.TimeoutTimer.Reset();
            });

            DeleteCharCommand = new Command<string>(value =>
            {
                // With "CLR" the text is emptied first, so length is 0 and the trim below is
                // skipped. Otherwise one character is dropped: "123" becomes "12", while "1" or "
                // " becomes "" and is then reset to " ".
                if(value == "CLR")
                    _extraDetails[_activeField].InputData = "";

                var length = _extraDetails[_activeField].InputData.Length;
                if(length > 0)
                    _extraDetails[_activeField].InputData = _extraDetails[_activeField].InputData.Substring(0, length - 1);

                if (_extraDetails[_activeField].InputData == "")
                    _extraDetails[_activeField].InputData = " ";

                OnPropertyChanged(nameof(Details));
                App.Initializer.TimeoutTimer.Reset();
            });
        }

        private void CreateDetails()
        {
            var details = new List<FormField>();
            
            details.Add(new FormField()
            {
                Label = "Aba Routing Number (9 Digits)",
                IsMandatory = true,
                Validator = Filters.IsValidRoutingNumber,
                InvalidInputText = "Invalid routing number.",
                IsVisible = true,
            });

            details.Add(new FormField()
            {
                Label = "Account Number",
                IsMandatory = true,
                InvalidInputText = "Invalid phone number.",
            });
            
            // Assigning through the setter raises the change, so a rebuild from OnClearClicked
            // refreshes the view. Only the first field starts visible; OnNextClicked reveals the
            // second.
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

            Resources = new ResourceDictionary();
            // Resources is replaced rather than added to, so any resources already set on the page
            // are dropped.
            Resources.Add("ButtonStyle", buttonStyle);
        }

        protected void OnClearClicked(object sender, EventArgs args)
        {
            // Clearing goes back to the first field and rebuilds fresh fields. It then reloads
            // from BillingInfo, so when billing details already exist the fields show those saved
            // values instead of blanks.
            _activeField = 0;
            buttonNext.Text = "NEXT";
            CreateDetails();
            LoadBillingInformation();
        }

        protected void LoadBillingInformation()
        {
            if (BillingInfo != null)
            {
                // When BillingInfo is present its values may be null; those fall back to the
                // blank marker so DeleteCharCommand always sees a string.
                Details[0].InputData = BillingInfo.RoutingNumber ?? " ";
                Details[1].InputData = BillingInfo.AccountNumber ?? " ";
            }
        }
        
        protected async void OnNextClicked(object sender, EventArgs args)
        {
            if (Details[_activeField].IsMandatory)
            {
                // Trim turns the blank marker " " into "", so a field that was never typed in
                // counts as empty. The null-conditional covers a null InputData.
                if (string.IsNullOrEmpty(Details[_activeField].InputData?.Trim()))
                {
                    await DisplayAlert("Error", "This field cannot be left empty.", "OK");
                    return;
                }
            }

            // A failed check shows the message configured for that particular field.
            if (!Details[_activeField].IsValid())
            {
                await DisplayAlert("Error", Details[_activeField].InvalidInputText, "OK");
                return;
            }

            // With two fields the last index is 1: nothing advances from there, and the entries
            // are saved and the page is replaced.
            if (_activeField == Details.Count - 1)
            {
                SaveBillingInformation();
                return;
            }
            
            // Math.Min keeps the index in range; with two fields, 0 becomes 1.
            _activeField = Math.Min(_activeField + 1, Details.Count - 1);

            Details[_activeField].IsVisible = true;
            
            if (_activeField == Details.Count - 1)
            {
                // The label changes once the last field is reached, so the next accepted tap saves
                // instead of advancing.
                buttonNext.Text = "CONTINUE";
            }

            OnPropertyChanged(nameof(Details));
            App.Initializer.TimeoutTimer.Reset();
        }

        private void SaveBillingInformation()
        {
            // A new object is stored rather than changing BillingInfo. The texts are copied as
            // they stand, after both fields have passed their checks.
            var accountBilling = new AccountBillingInformation()
            {
                RoutingNumber = Details[0].InputData,
                AccountNumber = Details[1].InputData,
            };

            App.Initializer.GetRegistrationController.AccountInfo.PaymentType = EPaymentType.ACH;
            App.Initializer.GetRegistrationController.BillingInfo = accountBilling;
            
            // MainPage switches to the controller's next page before the registration state is
            // saved.
            App.Current.MainPage =  App.Initializer.GetRegistrationController.GetNextStepPage();
            App.Initializer.GetRegistrationController.SaveRegistrationState();
        }

        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);

            // A square size, where height equals width, takes the landscape layout.
            var isPortrait = height > width;

            // Size allocation can run many times, for example on rotation, so the old definitions
            // are cleared before the layout is rebuilt.
            gridMainFrame.RowDefinitions.Clear();
            gridMainFrame.ColumnDefinitions.Clear();

            if (isPortrait)
            {
                // Portrait gives one full-width column, with the form taking 65 parts of the
                // height and the keypad in the lower 35.
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition()
                    {Width = new GridLength(100, GridUnitType.Star)});

                gridMainFrame.RowDefinitions.Add(new RowDefinition()
                    {Height = new GridLength(65, GridUnitType.Star)});
                gridMainFrame.RowDefinitions.Add(new RowDefinition()
                    {Height = new GridLength(35, GridUnitType.Star)});

                Grid.SetColumn(keyboard, 0);
                Grid.SetRow(keyboard, 1);
            }
            else
            {
                // Landscape gives a single row, with the form on the left 60 parts of the width
                // and the keypad on the right 40.
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition()
                    {Width = new GridLength(60, GridUnitType.Star)});
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition()
                    {Width = new GridLength(40, GridUnitType.Star)});

                gridMainFrame.RowDefinitions.Add(new RowDefinition()
                    {Height = new GridLength(100, GridUnitType.Star)});

                Grid.SetColumn(keyboard, 1);
                Grid.SetRow(keyboard, 0);
            }
        }
    }

    public class RegInformation
    {
        public string Label { get; set; }
        public bool IsVisible { get; set; }
        public bool IsMandatory { get; set; }
        public string InputData { get; set; } = " ";
        public string InvalidInputText { get; set; }
        public Func<string, bool> Validator { get; set; } = x => true;

        public bool IsValid()
        {
            // An optional field that is empty, null or only spaces passes without calling
            // Validator. A mandatory field always goes to Validator, so " " is passed to it as it
            // is; the default Validator accepts any value.
            if (!IsMandatory && String.IsNullOrWhiteSpace(InputData))
            {
                return true;
            }

            return Validator(InputData);
        }
    }
}
