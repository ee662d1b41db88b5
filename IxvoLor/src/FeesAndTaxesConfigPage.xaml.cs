/*
 * A numeric-keypad page for entering a fee or tax as either a percentage or a fixed currency
 * amount. The value is kept as an integer count of hundredths in _amount; keypad commands append
 * or remove digits and Amount divides by 100 for display. The constructor needs XAML controls
 * built before it selects the amount type, then wires styles and commands before it sets
 * BindingContext. Done passes the result to the caller's callback and leaves for a new
 * AdditionalSettings page; Cancel goes back to the page underneath.
 */
using System;
using System.Linq;
using System.Windows.Input;
using Xamarin.Forms;

namespace IxvoLor
{
    public partial class FeesAndTaxesConfigPage : ContentPage
    {
        /// <summary>
        /// Entered value in hundredths: 705 means 7.05. The keypad edits it as a decimal digit
        /// string, so it stays non-negative with at most five digits.
        /// </summary>
        private int _amount = 0;

        public decimal Amount
        {
            // Example: _amount 700 gives 7.00, and the cap of 99999 gives 999.99.
            get => ((decimal)_amount) / 100;
        }

        private AmountType _amountType;

        public string FieldText { get; set; }

        public string ExampleInfo { get; set; }

        public ICommand AddCharCommand { get; protected set; }

        public ICommand DeleteCharCommand { get; protected set; }

        public Action<decimal, EAmountType> OnSettedValue { get; set; }

        public AmountType SelectedAmountType
        {
            get => _amountType;
            set
            {
                // The null-conditional covers the first assignment from the constructor, when no
                // type is set yet. Picking the type already shown does nothing.
                if (_amountType?.Type == value.Type)
                    return;

                // The frame shows only the label for the current type, either PercentAmount or
                // FixedAmount.
                FrameAmount.Content = null;
                _amountType = value;
                switch (_amountType.Type)
                {
                    case EAmountType.Percent:
                        FrameAmount.Content = PercentAmount;
                        ExampleInfo = "Example: If your want to apply 7%, enter 7.00% ";
                        break;
                    case EAmountType.Fixed:
                        FrameAmount.Content = FixedAmount;
                        ExampleInfo = "Example: If your want to apply $1, enter $1.00 ";
                        break;
                    default:
                        break;
                }
                OnPropertyChanged(nameof(ExampleInfo));
                OnPropertyChanged(nameof(SelectedAmountType));
                OnPropertyChanged(nameof(Amount));
            }
        }

        public Label PercentAmount
        {
            get => percentAmount;
        }

        public Label FixedAmount
        {
            get => fixedAmount;
        }

        public Frame FrameAmount
        {
            get => frameAmount;
        }

        public AmountType[] AmountTypes
        {
            // Each read builds new instances, so two reads never return the same objects; the
            // setter compares by Type for that reason.
            get
            {
                return new AmountType[]
                {
                    new AmountType { Type = EAmountType.Percent, Name = "Percent amount" },
                    new AmountType { Type = EAmountType.Fixed, Name = "Fixed amount" }
                };
            }
        }

        public FeesAndTaxesConfigPage(Action<decimal, EAmountType> onSettedValue, EAmountType amountType, decimal amount = 7, string fieldText = "Tax rate", bool showAmountTypes = false)
        {
            InitializeComponent();
            OnSettedValue = onSettedValue;
            // This must follow InitializeComponent, because the setter writes to FrameAmount.
            // First throws unless amountType is Percent or Fixed.
            SelectedAmountType = AmountTypes.First(x => x.Type == amountType);

            selectAmountType.IsVisible = showAmountTypes;

            // Formatting with "n2" and parsing back rounds to two decimals before scaling: 7
            // becomes "7.00", then 7.00, then _amount 700.
            var decimalAmount = decimal.Parse(amount.ToString("n2"));
            _amount = (int)(decimalAmount * 100);

            OnPropertyChanged(nameof(Amount));

            // FieldText and the commands have no change notification, so they are set before
            // BindingContext and the binding reads them when it attaches.
            FieldText = fieldText;
            CreateStyles();
            CreateKeyboardCommands();
            BindingContext = this;
            App.Initializer.MainNavigation.PushTimeout(this);
        }

        private void CreateKeyboardCommands()
        {
            AddCharCommand = new Command<string>(value =>
            {
                // int plus string is string concatenation, so the new digit goes on the right. A
                // leading zero is refused, and so is a sixth digit: "12345" + "6" is too long.
                if ((_amount == 0 && value == "0") || (_amount + value).Length > 5)
                    return;

                // Example: _amount 70 with key "5" becomes "705", which is 705 and shows as 7.05.
                // From 0, "5" becomes "05", which is 5.
                _amount = int.Parse(_amount + value);
                OnPropertyChanged(nameof(Amount));
                // Each keystroke resets the inactivity timer.
                App.Initializer.TimeoutTimer.Reset();
            });

            DeleteCharCommand = new Command<string>(value =>
            {
                // "CLR" clears the value, and so does deleting the last remaining digit.
                if (value == "CLR" || _amount.ToString().Length <= 1)
                {
                    _amount = 0;
                }
                else if (_amount != 0)
                {
                    // This drops the rightmost digit: 705 becomes "70", which is 70.
                    _amount = int.Parse(_amount.ToString().Substring(0, _amount.ToString().Length - 1));
                }

                OnPropertyChanged(nameof(Amount));
                App.Initializer.TimeoutTimer.Reset();
            });
        }

        private void CreateStyles()
        {
            //STYLES
            var estiloButton = new Style(typeof(Button))
            {
                Setters =
                {
                    new Setter { Property = Button.FontSizeProperty, Value = DependencyService.Get<IFontSize>().GetMediumSize() },
                    new Setter { Property = Button.TextColorProperty, Value = Color.Black },
                    new Setter { Property = Button.BorderColorProperty, Value = Color.FromHex("d6d6d6") },
                    new Setter { Property = Button.BorderWidthProperty, Value = 1 },
                    new Setter { Property = Button.BorderRadiusProperty, Value = 2 },
                    new Setter { Property = Button.FontAttributesProperty, Value = FontAttributes.Bold }
                }
            };
            // This replaces any resource dictionary set before with the button style, four font
            // sizes from the platform IFontSize service and the two converters, each under its
            // key.
            Resources = new ResourceDictionary();
            Resources.Add("ButtonStyle", estiloButton);
            Resources.Add("FontMedium", DependencyService.Get<IFontSize>().GetMediumSize());
            Resources.Add("FontPlus", DependencyService.Get<IFontSize>().GetPlusSize());
            Resources.Add("FontLarge", DependencyService.Get<IFontSize>().GetLargeSize());
            Resources.Add("FontExtraLarge", DependencyService.Get<IFontSize>().GetExtraLargeSize());
            Resources.Add("CurrencyConverter", new CurrencyConverter());
            Resources.Add("PercentConverter", new PercentConverter());
        }

        public void OnClickedCancel(object sender, EventArgs args)
        {
            App.Initializer.MainNavigation.PopTimeout();
            // Removes one navigation entry and shows the page now on top.
            Application.Current.MainPage = App.Initializer.MainNavigation.Peek();
        }

        public void OnClickedDone(object sender, EventArgs args)
        {
            // The callback gets the decimal amount, such as 7.05, rather than the raw hundredths.
            OnSettedValue(Amount, SelectedAmountType.Type);
            App.Initializer.MainNavigation.PopTimeout();
            // This pops two entries, not one, and then shows a new AdditionalSettings page instead
            // of the page on the stack.
            App.Initializer.MainNavigation.PopTimeout();
            Application.Current.MainPage = new AdditionalSettings();
        }

        protected override void OnSizeAllocated(double width, double height)
        {
            var isPortrait = height > width;
            // Definitions are cleared first so repeated size changes don't pile up rows and
            // columns.
            gridMainFrame.ColumnDefinitions.Clear();
            gridMainFrame.RowDefinitions.Clear();
            if (isPortrait)
            {
                // Portrait: a 70/30 split with the keypad in the lower row.
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(70, GridUnitType.Star) });
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(30, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(100, GridUnitType.Star) });
                Grid.SetColumn(keyboard, 0);
                Grid.SetRow(keyboard, 1);
            }
            else
            {
                // Landscape: a 60/40 split with the keypad in the right column.
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(100, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(60, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(40, GridUnitType.Star) });
                Grid.SetColumn(keyboard, 1);
                Grid.SetRow(keyboard, 0);
            }
            base.OnSizeAllocated(width, height);
        }

        public void SelectedProviderChanged(Object sender, EventArgs args)
        {
            // This reacts only while the picker has focus, so selections made in code while it is
            // unfocused don't change the type.
            if (ProviderPicker.IsFocused)
            {
                ProviderPicker.Unfocus();
                SelectedAmountType = (AmountType)ProviderPicker.SelectedItem;
            }
        }

        public void SelectProviderClicked(Object sender, EventArgs args)
        {
            // Unfocusing first means Focus reopens the picker even when it already has focus.
            if (ProviderPicker.IsFocused)
            {
                ProviderPicker.Unfocus();
            }
            ProviderPicker.Focus();
        }
    }
}
