/*
 * Drives a three-step replenishment screen. The user keys in a transponder number, keys it in
 * again to confirm it, then picks an amount from the product's denominations. The page is its own
 * binding context. Keypad commands edit the entry in Details at _activeField, and OnNextClicked
 * checks that entry with IsFieldValid before moving on. Reaching the last step starts a balance
 * inquiry and swaps the keypad for the amount view; the final press builds an AddOrderRequest and
 * replaces the main page. The chosen amount lives in App.Initializer.SelectedAmount, which the two
 * color converters read to highlight the matching denomination.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using System.Threading;
using System.Windows.Input;
using Acr.UserDialogs;

namespace IxvoLor
{
    public partial class ReplenishPage : ContentPage
    {
        /// <summary>
        /// Index into Details and IsActive: 0 is the first transponder entry, 1 its confirmation
        /// and 2 the amount step. OnClearClicked resets it to 0.
        /// </summary>
        int _activeField;
        /// <summary>
        /// Set to 3 in the constructor, so _maxEnabledField - 1, which is 2, marks the amount step
        /// everywhere it is tested.
        /// </summary>
        int _maxEnabledField;
        bool _keypadVisible = false;
        bool _amountVisible = false;
        string _carrierName;
        /// <summary>
        /// Reset on every keypad or denomination input, and handed on to the fresh page built after
        /// a failed balance request.
        /// </summary>
        private ITimer _timer;

        /// <summary>
        /// One entry per step. A blank entry holds a single space rather than an empty string,
        /// which AddNewChar trims away and RemoveChar restores.
        /// </summary>
        public List<string> Details { get; set; }
        public List<decimal> Denominations { get; } 
        /// <summary>
        /// OnNextClicked switches each step on as it is reached and never switches one off; only
        /// OnClearClicked puts back the initial list.
        /// </summary>
        public List<bool> IsActive { get; set; }
        public int TitleSize { get; set; }
        public int SubTitleSize { get; set; }
        public int SmallTitleSize { get; set; }

        public bool KeypadVisible
        {
            get { return _keypadVisible; }
            set
            {
                _keypadVisible = value;
                OnPropertyChanged("KeypadVisible");
            }
        }
        public bool AmountVisible
        {
            get { return _amountVisible; }
            set
            {
                _amountVisible = value;
                OnPropertyChanged("AmountVisible");
            }
        }

        public string CarrierName
        {
            // When no carrier matched the product, _carrier is null and this yields the prefix
            // followed by nothing.
            get { return "Replenish Transponder " + _carrierName; }
            set
            {
                _carrierName = value;
                OnPropertyChanged("CarrierName");
            }
        }

        public ICommand AddCharCommand { get; protected set; }
        public ICommand DeleteCharCommand { get; protected set; }
        public ICommand SelectDenominationCommand { get; protected set; }

        /// <summary>
        /// Looked up by the product code; its Fee and Code feed Fee, Total and the order request.
        /// </summary>
        TollProduct _sunPassReplenish { get; set; }
        Product _replenishProduct { get; set; }

        Carrier _carrier { get; set; }

        /// <summary>
        /// After GetTransponderBalance completes, it holds that response in TransInfoResponse,
        /// which OnNextClicked then reads.
        /// </summary>
        private TollsInfoRequest _infoRequest;

        string balance;
        
        public bool IsBalanceVisible
        {
            get
            {
                return true;
            }
        }

        public string Balance
        {
            get
            {
                return balance;
            }
            set
            {
                balance = value;
                OnPropertyChanged("Balance");
            }
        }

        public string Amount
        {
            get
            {
                // Uses the current culture's currency format with two decimals; for example, 20
                // shows as $20.00 under en-US.
                return string.Format("{0:C2}", App.Initializer.SelectedAmount);
            }
        }

        public string Fee
        {
            get
            {
                return string.Format("{0:C2}", _sunPassReplenish.Fee);
            }
        }

        public string Total
        {
            get
            {
                // Example: an amount of 20 and a fee of 1.50 give 21.50.
                return string.Format("{0:C2}", App.Initializer.SelectedAmount + _sunPassReplenish.Fee);
            }
        }

        /// <summary>
        /// Three fields: the transponder number, the number again and the amount. The toll data
        /// and the carrier come from the product; the amounts offered are the product's own.
        /// </summary>
        public ReplenishPage(Database database, ITimer timer, Product product)
        {
            InitializeComponent();

            _timer = timer;
            _replenishProduct = product;
            // FirstOrDefault calls isSelected, which reads _replenishProduct, so the assignment
            // above must come first. The result is null when no carrier has the product's
            // CarrierId.
            _carrier = database.GetAllCarriers().FirstOrDefault(isSelected);
            // int.Parse throws a FormatException if the product code is not an integer string, so
            // the page cannot be built for such a product.
            _sunPassReplenish = database.GetTollProduct(int.Parse(product.Code));
            _infoRequest = new TollsInfoRequest();
            _maxEnabledField = 3;

            CarrierName = _carrier?.Name;
            // Denominations is read from this new detail object on the next line, so it must be
            // set first. Denominations has no setter, so the list stays the same for the life of
            // the page.
            App.Initializer.CurrentProduct = new ProductLoadDetail(product);
            Denominations = App.Initializer.CurrentProduct.Denominations;

            TitleSize = DependencyService.Get<IFontSize>().GetLargeSize();
            SubTitleSize = DependencyService.Get<IFontSize>().GetMediumSize();
            SmallTitleSize = DependencyService.Get<IFontSize>().GetSmallSize();

            AddCharCommand = new Command<string>(AddNewChar);
            DeleteCharCommand = new Command<string>(RemoveChar);
            // Command<decimal> expects the bound command parameter to be a decimal.
            SelectDenominationCommand = new Command<decimal>(SelectNewDenomination);

            CreateStyles();
            // Sets the starting state by the same path as the clear button. It needs buttonNext,
            // which exists only after InitializeComponent.
            OnClearClicked(this, EventArgs.Empty);

            // Registers this page for timeout tracking. The failure path in OnNextClicked pops
            // this entry before a replacement page pushes its own.
            App.Initializer.MainNavigation.PushTimeout(this);
        }

        public async void OnTappedHelp(object sender, EventArgs args)
        {
            await Navigation.PushModalAsync(
                    new TollsHelp(_carrier.Name, SunPassType.Replenishment)
                );
        }

        protected void CreateStyles()
        {
            // Medium bold text, dark grey on light green, with a thin grey border.
            var buttonStyle = new Style(typeof(Button))
            {
                Setters =
                {
                    new Setter()
                    {
                        Property = Button.FontSizeProperty,
                        Value = DependencyService.Get<IFontSize>().GetMediumSize()
                    },
                    new Setter()
                    {
                        Property = Button.TextColorProperty,
                        Value = Color.FromHex("#3a3a3a")
                    },
                    new Setter()
                    {
                        Property = Button.BorderColorProperty,
                        Value = Color.FromHex("#d6d6d6")
                    },
                    new Setter()
                    {
                        Property = Button.BorderWidthProperty,
                        Value = 1
                    },
                    new Setter()
                    {
                        Property = Button.BorderRadiusProperty,
                        Value = 2
                    },
                    new Setter()
                    {
                        Property = Button.FontAttributesProperty,
                        Value = FontAttributes.Bold
                    },
                    new Setter()
                    {
                        Property = Button.BackgroundColorProperty, Value = Color.FromHex("e9ffe9")
                    }
                }
            };

            // Small bold black text on a transparent background.
            var buttonStyle2 = new Style(typeof(Button))
            {
                Setters =
                {
                    new Setter()
                    {
                        Property = Button.FontSizeProperty,
                        Value = DependencyService.Get<IFontSize>().GetSmallSize()
                    },
                    new Setter()
                    {
                        Property = Button.TextColorProperty,
                        Value = Color.Black
                    },
                    new Setter()
                    {
                        Property = Button.BorderColorProperty,
                        Value = Color.FromHex("#d7d7d7")
                    },
                    new Setter()
                    {
                        Property = Button.BackgroundColorProperty,
                        Value = Color.Transparent
                    },
                    new Setter()
                    {
                        Property = Button.BorderWidthProperty,
                        Value = 1
                    },
                    new Setter()
                    {
                        Property = Button.BorderRadiusProperty,
                        Value = 1
                    },
                    new Setter()
                    {
                        Property = Button.FontAttributesProperty,
                        Value = FontAttributes.Bold
                    }
                }
            };

            // Assigning a new dictionary replaces whatever the page held before, so the two Add
            // calls below start from an empty dictionary and cannot hit duplicate keys.
            Resources = new ResourceDictionary();
            Resources.Add("ButtonStyle", buttonStyle);
            Resources.Add("ButtonStyle2", buttonStyle2);
        }
         
        protected bool IsFieldValid()
        {
            // The amount step has no typed text to check; OnNextClicked tests the amount
            // separately.
            if (_activeField == _maxEnabledField - 1)
            {
                return true;
            }

            // Trim turns the single-space placeholder into an empty string, so an untouched field
            // counts as blank.
            string text = Details[_activeField].Trim();
            if (text.Length == 0)
            {
                // The alert is not awaited, so false is returned while it is still showing.
                Application.Current.MainPage.DisplayAlert(IxvoLor.Resx.AppResource.Attention, IxvoLor.Resx.AppResource.The_transponder_number_cannot_be_blank, "OK");
                return false;
            }
            // The confirmation must match the first entry exactly; for example, "1234" followed by
            // "1243" fails and leaves the user on step 1.
            if (_activeField == 1 && text != Details[0])
            {
                Application.Current.MainPage.DisplayAlert(IxvoLor.Resx.AppResource.Attention, IxvoLor.Resx.AppResource.The_transponder_numbers_are_not_equal, "OK");
                return false;
            }

            return true;
        }

        protected async void OnNextClicked(object sender, EventArgs args)
        {
            // Invalid input leaves _activeField unchanged, so the user stays on the same step.
            if (!IsFieldValid())
            {
                return;
            }
            if (_activeField == _maxEnabledField - 1)
            {
                // Zero is the value OnClearClicked sets, so this branch catches the case where no
                // denomination has been chosen.
                if (App.Initializer.SelectedAmount == 0.0M)
                {
                    await DisplayAlert(IxvoLor.Resx.AppResource.Invalid_Amount, IxvoLor.Resx.AppResource.Select_one_amounts, "OK");
                }
                else
                {
                    // Details[0] has already passed the blank and confirmation checks on earlier
                    // steps.
                    var addOrderRequest = new AddOrderRequest()
                    {
                        AccountNumber = Details[0],
                        ProductMainCode = _sunPassReplenish.Code,
                        Fee = _sunPassReplenish.Fee,
                        Amount = App.Initializer.SelectedAmount,
                        HasSunPassDocuments = false
                    };

                    // Replaces the application's root page instead of pushing onto this page's
                    // navigation.
                    Application.Current.MainPage = new PlaceOrderPage(SunPassType.Replenishment, addOrderRequest);
                }
                return;
            }

            // From step 0 this moves to 1, and from 1 to 2. Step 2 never reaches this line because
            // the branch above returns.
            _activeField = Math.Min(_activeField + 1, _maxEnabledField - 1);
            IsActive[_activeField] = true;
            if(_activeField == _maxEnabledField - 1)
            {
                 
                // The lambda is only queued, so the view changes below take effect before the
                // inquiry finishes, and the amount view is already showing while the balance
                // loads.
                Device.BeginInvokeOnMainThread(
               async () =>
               {
                     
                   // The loading dialog stays up for the whole using block; disposing it closes
                   // the dialog after the request and any alert.
                   using (var progress = UserDialogs.Instance.Loading(IxvoLor.Resx.AppResource.Requesting_Balance, null, null, true))
                   {
                       if (_carrier != null)
                       {

                           await _infoRequest.GetTransponderBalance(new SunPassTransInfoRequest()
                           {
                               TransporderNumber = Details[0],
                               MerchantId = App.Initializer.Merchant.MerchantId,
                               TerminalId = Convert.ToString(App.Initializer.Merchant.TerminalId),
                               SerialNumber = App.Initializer.DeviceIdentifier,
                               ProductCode = _replenishProduct.InquiryId,
                               CarrierName = _carrier.Name,
                               MerchantPassword = ""
                           });

                           // A nonzero code or missing parameters counts as failure, and the
                           // server's description is appended to the alert text.
                           if (_infoRequest.TransInfoResponse.ResponseCode != 0 || _infoRequest.TransInfoResponse.ResponseParameters == null)
                           {
                               var description = _infoRequest.TransInfoResponse.ResponseDescription;
                               await Application.Current.MainPage.DisplayAlert(IxvoLor.Resx.AppResource.Network_Error, IxvoLor.Resx.AppResource.There_was_an_error_retrieving_your_balance_from_the_server + "\n" + description, IxvoLor.Resx.AppResource.Accept);
                               // The timeout entry is popped only when this page is on top, so the
                               // replacement page's constructor does not stack its push over a
                               // stale entry.
                               if (App.Initializer.MainNavigation.Peek() == this)
                               {
                                   App.Initializer.MainNavigation.PopTimeout();
                               }

                               // Restarts from a fresh page at step 0 with the same product and
                               // timer, dropping everything the user typed.
                               Application.Current.MainPage = new ReplenishPage(App.Initializer.Database, _timer, _replenishProduct);
                           }
                           else
                           {
                               this.Balance = string.Format("{0:C2}", _infoRequest.TransInfoResponse.ResponseParameters.CurrentBalance);
                               // Stored globally; it is not part of the AddOrderRequest this
                               // method builds.
                               App.Initializer.InquiryReferenceNumber = _infoRequest.TransInfoResponse.ResponseParameters.InquiryReferenceNumber;
                           }
                       }
                       else
                       {
                           // With no matched carrier no inquiry is sent, so the user stays on the
                           // amount step with Balance unset.
                           await Application.Current.MainPage.DisplayAlert(IxvoLor.Resx.AppResource.Something_was_wrong, IxvoLor.Resx.AppResource.There_was_an_error_retrieving_the_carrier_name_from_the_product + IxvoLor.Resx.AppResource.Please_try_again_later, IxvoLor.Resx.AppResource.Accept);
                       }
                   }
               });

                KeypadVisible = false;
                AmountVisible = true;
                // Under the last-step branch above, the next press of this same button submits the
                // order.
                buttonNext.Text = "Replenish";
            }
            // IsActive was changed in place, so bindings need this explicit notice to see the new
            // value.
            OnPropertyChanged("IsActive");
        }

        protected void OnClearClicked(object sender, EventArgs args)
        {
            _activeField = 0;
            KeypadVisible = true;
            AmountVisible = false;

            App.Initializer.SelectedAmount = 0.0M;
            buttonNext.Text = IxvoLor.Resx.AppResource.Next;

            // These are new list instances, so the property-changed events below are what make the
            // bindings pick them up.
            IsActive = new List<bool> {true, false, false};
            Details = new List<string> {" ", " ", "0"};

            OnPropertyChanged("IsActive");
            OnPropertyChanged("Details");

            // Re-evaluates the denomination bindings against the SelectedAmount of 0 just set, so
            // no amount stays highlighted.
            OnPropertyChanged("Denominations");
            OnPropertyChanged("Denominations");

            OnPropertyChanged("Amount");
            OnPropertyChanged("Total");
        }

        protected override void OnAppearing()
        {
            base.OnAppearing();
            // Setting the context here makes the bindings read every property's current value,
            // including those raised in the constructor before any context existed.
            BindingContext = this;
        }

        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);

            // A square size, where width equals height, counts as landscape.
            var portrait = height > width;

            gridMainFrame.ColumnDefinitions.Clear();
            gridMainFrame.RowDefinitions.Clear();
            separator.IsVisible = !portrait;

            if (portrait)
            {
                // In portrait, keyboard and ammountView share row 1, which takes 30 percent of the
                // height.
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(70, GridUnitType.Star) });
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(30, GridUnitType.Star) });

                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(100, GridUnitType.Star) });
                Grid.SetColumn(keyboard, 0);
                Grid.SetRow(keyboard, 1);
                Grid.SetColumn(ammountView, 0);
                Grid.SetRow(ammountView, 1);
            }
            else
            {
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(100, GridUnitType.Star) });

                // Star widths of 59, 1 and 40 split, for example, a width of 800 into about 472, 8
                // and 320, before spacing.
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(59, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(1, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(40, GridUnitType.Star) });
                // In landscape, keyboard and ammountView share the right-hand column.
                Grid.SetColumn(keyboard, 2);
                Grid.SetRow(keyboard, 0);
                Grid.SetColumn(ammountView, 2);
                Grid.SetRow(ammountView, 0);
            }
            RotationHelper.FixToolBar(portrait, rootLayout);
        }

        Boolean isSelected(Carrier c)
        {
            // Serves as the FirstOrDefault predicate in the constructor, matching each carrier's
            // ID against the product's CarrierId.
            return c.ID == this._replenishProduct.CarrierId;
        }

        void AddNewChar(string value)
        {
            // Trimming first removes the single-space placeholder, so " " plus "5" becomes "5",
            // not " 5".
            Details[_activeField] = Details[_activeField].Trim();
            
            Details[_activeField] += value;

            OnPropertyChanged("Details");
            _timer.Reset();
        }

        void RemoveChar(string value)
        {
            // The "CLR" parameter empties the whole field; any other parameter deletes one
            // trailing character.
            if (value == "CLR")
            {
                Details[_activeField] = "";
            }
            else if (Details[_activeField].Length > 0)
            {
                Details[_activeField] = Details[_activeField].Substring(0, Details[_activeField].Length - 1);
            }

        
            if (Details[_activeField].Length == 0)
            {
                // An empty field gets the single-space placeholder back, which IsFieldValid still
                // treats as blank after trimming.
                Details[_activeField] = " "; 
            }

            OnPropertyChanged("Details");
            _timer.Reset();
        }

        void SelectNewDenomination(decimal value)
        {
            App.Initializer.SelectedAmount = value;
            // Raising Denominations makes anything bound to it re-evaluate against the new
            // SelectedAmount.
            OnPropertyChanged("Denominations");
            OnPropertyChanged("Amount");
            OnPropertyChanged("Total");
            _timer.Reset();
        }
    }

    /// <summary>
    /// Gives the darker green to a decimal equal to the selected amount and light green to every
    /// other one. Values of zero or below are never highlighted, so nothing is highlighted after a
    /// clear. The value must be a boxed decimal; any other type throws InvalidCastException on
    /// unboxing.
    /// </summary>
    public class GeneralBackgroundColorConverter : IValueConverter
    {
        object IValueConverter.Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            return ((decimal) value > 0.0M && (decimal) value == App.Initializer.SelectedAmount) ? Color.FromHex("#67d862")  : Color.FromHex("#e8ffe8");
        }

        object IValueConverter.ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // Only one-way bindings are supported; any write-back throws.
            throw new NotSupportedException();
        }
    }

    /// <summary>
    /// Same test as the background converter: white text on the selected amount, black on the rest.
    /// </summary>
    public class GeneralForegroundColorConverter : IValueConverter
    {
        object IValueConverter.Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            return ((decimal)value > 0.0M && (decimal)value == App.Initializer.SelectedAmount) ? Color.White : Color.Black;
        }

        object IValueConverter.ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }

    /// <summary>
    /// Record returned by GetTollProduct. This page reads its Code and Fee.
    /// </summary>
    public class TollProduct
    {
        public string Code { get; set; }
        public decimal Fee { get; set; }
        public int FeeType { get; set; }
        public decimal MinAmount { get; set; }
        public decimal MaxAmount { get; set; }
    }
}
