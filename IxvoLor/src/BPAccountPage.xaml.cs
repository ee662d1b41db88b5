/*
 * Drives a bill-payment entry screen where an on-screen keypad fills, in turn, an account number,
 * its confirmation and a payment amount. The field cursor _activeField decides which value each
 * key edits, which inputs are visible and which check the Next button runs. The cursor moves
 * forward only through OnNextClicked and returns to the start through OnClearClicked. Amounts are
 * held as decimals and typed as cents shifted in from the right. The fee comes from the chosen
 * delivery option, and the total is recomputed from amount plus fee. Once the amount passes
 * validation, an order request is built and the app's main page is replaced by an extra-details
 * page or the order page, depending on the biller's requirements.
 */
using System;
using System.Collections.Generic;
using System.Windows.Input;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace IxvoLor
{
	public partial class BPAccountPage : ContentPage
	{
		/// <summary>
		/// Shared timer handed in by the caller; keypad edits and successful delivery choices reset
		/// it.
		/// </summary>
		private readonly ITimer _timer;

		private BPBillerDetails _billerDetails;

		private string _account;

		private string _accountConfirm;

		/// <summary>
		/// Starts at Account, the enum's zero value, and only moves forward one step at a time in
		/// OnNextClicked.
		/// </summary>
		private DataField _activeField;

		/// <summary>
		/// One color per delivery button; the selected button gets the tinted color and the others
		/// stay white.
		/// </summary>
		private List<Color> _deliveryButtonColors;

		private decimal _parsedAmount;

		private decimal _parsedFee;

		private decimal _parsedTotal;

		/// <summary>
		/// One slot per delivery button, filled in the constructor; a slot whose Item3 is false has
		/// no option behind it and an empty label.
		/// </summary>
		private List<Tuple<string, BPPaymentOptions, bool>> _paymentOptions;

		private AddOrderRequest _orderRequest;

		private int _selectedDeliveryOption;

		/// <summary>
		/// Text the Next button has in the layout, kept so UpdateNextText can restore it after
		/// showing "Pay Bill".
		/// </summary>
		private string _nextText;

		public BPBillerDetails BillerDetails
		{
			get
			{
				return this._billerDetails;
			}
			set
			{
				this._billerDetails = value;
				base.OnPropertyChanged("BillerDetails");
			}
		}

		public ICommand AddCharCommand
		{
			get;
			protected set;
		}

		public ICommand DeleteCharCommand
		{
			get;
			protected set;
		}

		public ICommand DeliveryClickCommand
		{
			get;
			protected set;
		}


		public int TitleSize
		{
			get;
			set;
		}

		public int SubTitleSize
		{
			get;
			set;
		}

		public int SmallTitleSize
		{
			get;
			set;
		}

		

		public string Account
		{
			get
			{
				return this._account;
			}
			set
			{
				this._account = value;
				base.OnPropertyChanged("Account");
			}
		}

		

		public string AccountConfirm
		{
			get
			{
				return this._accountConfirm;
			}
			set
			{
				this._accountConfirm = value;
				base.OnPropertyChanged("AccountConfirm");
			}
		}

		/// <summary>
		/// Relies on the enum's declaration order, so the confirm field appears once the cursor is
		/// past Account.
		/// </summary>
		public bool AccountConfirmVisible
		{
			get
			{
				return this._activeField > DataField.Account;
			}
		}

		public bool AmountVisible
		{
			get
			{
				return this._activeField > DataField.AccountVerify;
			}
		}

		public bool IsNextVisible
		{
			get
			{
				return this._activeField != DataField.Amount;
			}
		}

		public List<Color> DeliveryButtonColors
		{
			get
			{
				return this._deliveryButtonColors;
			}
			set
			{
				this._deliveryButtonColors = value;
				base.OnPropertyChanged("DeliveryButtonColors");
			}
		}

		/// <summary>
		/// The getter formats with the current culture; the setter parses through
		/// CurrencyToDecimal, so assigning " " yields zero.
		/// </summary>
		public string Amount
		{
			get
			{
				return string.Format("{0:C2}", this._parsedAmount);
			}
			set
			{
				this._parsedAmount = this.CurrencyToDecimal(value);
				base.OnPropertyChanged("Amount");
			}
		}

		public string FeeAmount
		{
			get
			{
				return string.Format("{0:C2}", this._parsedFee);
			}
			set
			{
				this._parsedFee = this.CurrencyToDecimal(value);
				base.OnPropertyChanged("FeeAmount");
			}
		}

		/// <summary>
		/// The getter recomputes the total from amount and fee, so a value stored by the setter
		/// lasts only until the next read.
		/// </summary>
		public string TotalAmount
		{
			get
			{
				this._parsedTotal = this._parsedAmount + this._parsedFee;
				return string.Format("{0:C2}", this._parsedTotal);
			}
			set
			{
				this._parsedTotal = this.CurrencyToDecimal(value);
				base.OnPropertyChanged("TotalAmount");
			}
		}

		public List<Tuple<string, BPPaymentOptions, bool>> PaymentOptions
		{
			get
			{
				return this._paymentOptions;
			}
			set
			{
				this._paymentOptions = value;
				base.OnPropertyChanged("PaymentOptions");
			}
		}

		public BPAccountPage(BPBillerDetails billerDetails, ITimer timer)
		{
			// A single space marks an empty text field; IsFieldEmpty and the blank helpers rely on
			// this marker.
			this._account = " ";
			this._accountConfirm = " ";
			this._deliveryButtonColors = new List<Color>
			{
				Color.FromHex("F3FFBD"),
				Color.White,
				Color.White
			};
			this._paymentOptions = new List<Tuple<string, BPPaymentOptions, bool>>();
			// Must run before buttonNext is read on the next line, because the layout's controls
			// exist only after it.
			this.InitializeComponent();
			this._nextText = this.buttonNext.Text;
			this._timer = timer;
			this._parsedTotal = 0m;
			this.TitleSize = DependencyService.Get<IFontSize>(DependencyFetchTarget.GlobalInstance).GetPlusSize();
			this.SubTitleSize = DependencyService.Get<IFontSize>(DependencyFetchTarget.GlobalInstance).GetMediumSize();
			this.SmallTitleSize = DependencyService.Get<IFontSize>(DependencyFetchTarget.GlobalInstance).GetSmallSize();
			this.header.Title = ((billerDetails != null) ? billerDetails.LongName : "");
			this.CreateStyles();
			this.AddCharCommand = new Command<string>(delegate(string value)
			{
				this.ModifyField(value, EditActions.Add);
				this._timer.Reset();
			});
			// Backspace reads the current text by appending nothing, drops the last character and
			// writes the result back as a replacement; "CLR" replaces the field with empty input
			// instead. For example, amount "$12.34" becomes "$12.3", which parses to 1.23.
			this.DeleteCharCommand = new Command<string>(delegate(string value)
			{
				if (value == "CLR")
				{
					this.ModifyField("", EditActions.Remove);
				}
				else
				{
					string text = this.ModifyField("", EditActions.Add);
					if (text.Length > 0)
					{
						this.ModifyField(text.Substring(0, text.Length - 1), EditActions.Remove);
					}
				}
				this._timer.Reset();
			});
			// Value is the button index as text; a bad index, a parse failure or an empty slot
			// lands in the catch, which leaves without resetting the timer.
			this.DeliveryClickCommand = new Command<string>(delegate(string value)
			{
				try
				{
					this._selectedDeliveryOption = int.Parse(value);
					this._deliveryButtonColors = new List<Color>
					{
						Color.White,
						Color.White,
						Color.White
					};
					this._deliveryButtonColors[this._selectedDeliveryOption] = Color.FromHex("F3FFBD");
					// The fee goes through the string setter, so it is formatted and re-parsed:
					// 2.50 becomes "$2.50", then "250", then 2.50.
					this.FeeAmount = string.Format("{0:C2}", this._paymentOptions[this._selectedDeliveryOption].Item2.FeeAmount);
					base.OnPropertyChanged("DeliveryButtonColors");
					base.OnPropertyChanged("FeeAmount");
					base.OnPropertyChanged("TotalAmount");
				}
				catch (Exception)
				{
					return;
				}
				this._timer.Reset();
			});
			this.BillerDetails = billerDetails;
			try
			{
				// Builds exactly three slots to match the three delivery buttons, padding with
				// empty slots when the biller has fewer options.
				for (int i = 0; i < 3; i++)
				{
					BPPaymentOptions bpPaymentOptions = (billerDetails.PaymentOptions.Count > i) ? billerDetails.PaymentOptions[i] : null;
					if (bpPaymentOptions != null)
					{
						string text = bpPaymentOptions.PaymentDescription;
						// Once the posting time has already passed, the after-cutoff wording is
						// shown instead.
						if ((billerDetails.PostingDateTime - DateTime.Now).TotalSeconds < 0)
						{
							text = bpPaymentOptions.PaymentDescriptionAfterCutOff;
						}
						this._paymentOptions.Add(new Tuple<string, BPPaymentOptions, bool>(string.Format("{0} - {1:C2}", text, bpPaymentOptions.FeeAmount), bpPaymentOptions, true));
					}
					else
					{
						this._paymentOptions.Add(new Tuple<string, BPPaymentOptions, bool>("", null, false));
					}
				}
				// Defaults the fee to the first option, matching the first button's initial
				// highlight; if billerDetails or that option is null, the exception is swallowed
				// and the fee stays zero.
				this._parsedFee = this._paymentOptions[0].Item2.FeeAmount;
				this._parsedTotal = this._parsedFee;
				base.OnPropertyChanged("FeeAmount");
				base.OnPropertyChanged("TotalAmount");
			}
			catch (Exception)
			{
			}
			App.Initializer.MainNavigation.PushTimeout(this);
		}

		/// <summary>
		/// Builds two button styles that differ only in font size and property order, and stores
		/// them under fixed keys.
		/// </summary>
		protected void CreateStyles()
		{
			Style value = new Style(typeof(Button))
			{
				Setters = 
				{
					new Setter
					{
						Property = Xamarin.Forms.Button.FontSizeProperty,
						Value = DependencyService.Get<IFontSize>(DependencyFetchTarget.GlobalInstance).GetMediumSize()
					},
					new Setter
					{
						Property = Xamarin.Forms.Button.TextColorProperty,
						Value = Xamarin.Forms.Color.FromHex("#3a3a3a")
					},
					new Setter
					{
						Property = Xamarin.Forms.Button.BorderColorProperty,
						Value = Xamarin.Forms.Color.FromHex("#d6d6d6")
					},
					new Setter
					{
						Property = Xamarin.Forms.Button.BorderWidthProperty,
						Value = 1
					},
					new Setter
					{
						Property = Xamarin.Forms.Button.BorderRadiusProperty,
						Value = 2
					},
					new Setter
					{
						Property = Xamarin.Forms.Button.FontAttributesProperty,
						Value = FontAttributes.Bold
					},
					new Setter
					{
						Property = Xamarin.Forms.VisualElement.BackgroundColorProperty,
						Value = Xamarin.Forms.Color.FromHex("e9ffe9")
					}
				}
			};
			Style value2 = new Style(typeof(Button))
			{
				Setters = 
				{
					new Setter
					{
						Property = Xamarin.Forms.Button.FontSizeProperty,
						Value = DependencyService.Get<IFontSize>(DependencyFetchTarget.GlobalInstance).GetSmallSize()
					},
					new Setter
					{
						Property = Xamarin.Forms.Button.TextColorProperty,
						Value = Xamarin.Forms.Color.FromHex("#3a3a3a")
					},
					new Setter
					{
						Property = Xamarin.Forms.Button.BorderColorProperty,
						Value = Xamarin.Forms.Color.FromHex("#d6d6d6")
					},
					new Setter
					{
						Property = Xamarin.Forms.VisualElement.BackgroundColorProperty,
						Value = Xamarin.Forms.Color.FromHex("e9ffe9")
					},
					new Setter
					{
						Property = Xamarin.Forms.Button.BorderWidthProperty,
						Value = 1
					},
					new Setter
					{
						Property = Xamarin.Forms.Button.BorderRadiusProperty,
						Value = 2
					},
					new Setter
					{
						Property = Xamarin.Forms.Button.FontAttributesProperty,
						Value = FontAttributes.Bold
					}
				}
			};
			// Replaces the page's whole resource dictionary rather than adding to the existing
			// one.
			base.Resources = new ResourceDictionary();
			base.Resources.Add("ButtonStyle", value);
			base.Resources.Add("ButtonStyle2", value2);
		}

		/// <summary>
		/// Returns the field's new text. Add appends value to the active field, and Remove replaces
		/// the field with value. For the amount, it returns the formatted amount after Add and
		/// "$0.00" after Remove.
		/// </summary>
		private string ModifyField(string value, EditActions action)
		{
			switch (this._activeField)
			{
			case DataField.Account:
				// Appending to the " " marker gives, for example, " 5", which RemoveBlankStart
				// trims to "5". A replacement with "" becomes " " again.
				return this.Account = ((action == EditActions.Add) ? this.RemoveBlankStart(this.Account + value) : this.AddBlankStart(value));
			case DataField.AccountVerify:
				return this.AccountConfirm = ((action == EditActions.Add) ? this.RemoveBlankStart(this.AccountConfirm + value) : this.AddBlankStart(value));
			case DataField.Amount:
			{
				if (action == EditActions.Remove)
				{
					this._parsedAmount = this.CurrencyToDecimal(value);
				}
				else
				{
					// Shifts a digit in as cents: "$1.23" plus "4" becomes "$1.234", which parses
					// to 12.34.
					decimal num = this.CurrencyToDecimal(this.Amount + value);
					// A key that would push the amount over the biller's maximum is ignored,
					// leaving the previous amount.
					if (num <= this._billerDetails.MaxAmount)
					{
						this._parsedAmount = num;
					}
				}
				this._parsedTotal = this._parsedAmount + this._parsedFee;
				base.OnPropertyChanged("Amount");
				base.OnPropertyChanged("FeeAmount");
				base.OnPropertyChanged("TotalAmount");
				this.UpdateNextText();
				return (action == EditActions.Add) ? this.FormatCurrency(this._parsedAmount) : this.FormatCurrency(0m);
			}
			default:
				return "";
			}
		}

		private string AddBlankStart(string input)
		{
			if (!(input == ""))
			{
				return input;
			}
			return " ";
		}

		private string RemoveBlankStart(string input)
		{
			if (input == " " || !input.StartsWith(" "))
			{
				return input;
			}
			// TrimStart with an empty array strips leading whitespace.
			return input.TrimStart(new char[0]);
		}

		private void UpdateNextText()
		{
			// Only on the amount step, and only when no extra-details page follows, does the
			// button read "Pay Bill".
			this.buttonNext.Text = (this._activeField == DataField.Amount && !this.NeedsExtraDetails()) ? "Pay Bill" : this._nextText;
		}

		private bool NeedsExtraDetails()
		{
			// The sender-name rule applies only at or above its threshold; for example, with a
			// threshold of 500, an amount of 600 needs extra details and 400 does not.
			bool flag = this._billerDetails.SenderNameRequired && this._parsedAmount >= this._billerDetails.SenderNameAmountRequired;
			return this._billerDetails.FormFlag || this._billerDetails.CustomerNameRequired || flag || this._billerDetails.SenderAddressRequired;
		}

		private bool IsFieldEmpty()
		{
			switch (this._activeField)
			{
			case DataField.Account:
				return this.Account == " ";
			case DataField.AccountVerify:
				return this.AccountConfirm == " ";
			case DataField.Amount:
				return this.Amount == " ";
			default:
				return true;
			}
		}

		/// <summary>
		/// Strips separators, the dollar sign and the decimal point, then treats the remaining
		/// digits as cents: "$1,234.56" becomes "123456", which gives 1234.56. Input that fails to
		/// parse, such as " ", gives zero.
		/// </summary>
		private decimal CurrencyToDecimal(string currency)
		{
			decimal num = 0m;
			if (decimal.TryParse(currency.Replace(",", "").Replace("$", "").Replace(".", "").TrimStart(new char[]
			{
				'0'
			}), out num))
			{
				num /= 100m;
			}
			return num;
		}

		private string FormatCurrency(decimal value)
		{
			return string.Format(System.Globalization.CultureInfo.CreateSpecificCulture("en-US"), "{0:C2}", value);
		}

		private bool IsFieldValid()
		{
			bool result = true;
			switch (this._activeField)
			{
			case DataField.Account:
				// Length counts every character of the stored text.
				result = (this.Account.Length >= this._billerDetails.AccountNumberMinLength && this.Account.Length <= this._billerDetails.AccountNumberMaxLength);
				if (!result)
				{
					Xamarin.Forms.Application.Current.MainPage.DisplayAlert("Attention !", string.Format("The Account Number must have between {0} and {1} numbers.", this._billerDetails.AccountNumberMinLength, this._billerDetails.AccountNumberMaxLength), "OK");
					return false;
				}
				break;
			case DataField.Amount:
				result = (this._parsedAmount >= this._billerDetails.MinAmount && this._parsedAmount <= this._billerDetails.MaxAmount);
				if (!result)
				{
					Xamarin.Forms.Application.Current.MainPage.DisplayAlert("Attention !", string.Format("The Amount must be between {0:C2} and {1:C2}.", this._billerDetails.MinAmount, this._billerDetails.MaxAmount), "OK");
					return false;
				}
				// Reached only if the biller's minimum allows zero, since a zero below the minimum
				// already failed the range check above.
				if (this._parsedAmount == 0m)
				{
					Xamarin.Forms.Application.Current.MainPage.DisplayAlert("Attention !", "The Amount to pay cannot be zero.", "OK");
					return false;
				}
				break;
			}
			return result;
		}

		/// <summary>
		/// The checks run in a fixed order: empty, then range, then the step-specific actions, and
		/// only then does the cursor advance.
		/// </summary>
		protected void OnNextClicked(object sender, EventArgs args)
		{
			if (this.IsFieldEmpty())
			{
				Xamarin.Forms.Application.Current.MainPage.DisplayAlert("Attention !", "This field cannot be empty.", "OK");
				return;
			}
			if (!this.IsFieldValid())
			{
				return;
			}
			if (this._activeField == DataField.Amount)
			{
				// For this particular host flag and merchant id, the payment is blocked with a
				// registration notice and the cursor stays on the amount.
				if (App.Initializer.IsRunningOnClover && App.Initializer.Merchant.MerchantId == 834)
				{
					Acr.UserDialogs.UserDialogs.Instance.Alert("To process a bill payment transaction, you must complete a Registration Process.  Please contact " + AlrirenNumbers.CustomerServiceActivation + " to apply today.", "Attention", "Continue");
					return;
				}

				// The account number is taken as typed, and the order date uses the device's
				// current culture.
				this._orderRequest = new AddOrderRequest
				{
					AccountNumber = this.Account,
					Amount = this._parsedAmount,
					Fee = this._parsedFee,
					OrderDate = DateTime.Now.ToString(),
					ProductMainCode = this._billerDetails.ShortName,
					VendorId = this._billerDetails.LongName
				};
				if (this.NeedsExtraDetails())
				{
					Xamarin.Forms.Application.Current.MainPage = new BPExtraDetails(this._billerDetails, this._timer, this._orderRequest);
				}
				else
				{
					Xamarin.Forms.Application.Current.MainPage = new PlaceOrderPage(this._billerDetails, this._orderRequest);
				}
			}
			// The confirmation must match the first entry exactly before the amount step opens.
			if (this._activeField == DataField.AccountVerify && this.Account != this.AccountConfirm)
			{
				Xamarin.Forms.Application.Current.MainPage.DisplayAlert("Attention !", "The Account Numbers don't match. Please check your input.", "OK");
				return;
			}

            // The cursor is capped at Amount, the last field, so repeated presses never run past
            // the enum.
            this._activeField = (DataField)Math.Min((int)this._activeField + 1, 2);

			if (this._activeField == DataField.Amount) {
				this.UpdateNextText();
			}
			// Visibility properties are computed from the cursor and raise no notifications
			// themselves, so each one is notified here.
			base.OnPropertyChanged("AccountConfirmVisible");
			base.OnPropertyChanged("AmountVisible");
			base.OnPropertyChanged("IsNextVisible");
			base.OnPropertyChanged("IsContinueVisible");
		}

		/// <summary>
		/// Resets the cursor and all three fields; assigning " " to Amount zeroes it through
		/// CurrencyToDecimal, while the fee and delivery choice are kept.
		/// </summary>
		protected void OnClearClicked(object sender, EventArgs args)
		{
			this._activeField = DataField.Account;
			this.Account = " ";
			this.AccountConfirm = " ";
			this.Amount = " ";
			this.UpdateNextText();
			base.OnPropertyChanged("AccountConfirmVisible");
			base.OnPropertyChanged("AmountVisible");
			base.OnPropertyChanged("IsNextVisible");
			base.OnPropertyChanged("IsContinueVisible");
		}

		protected void OnContinueClicked(object sender, EventArgs args)
		{
		}

        protected override void OnAppearing()
        {
            base.OnAppearing();

            // Bindings in the layout resolve against this page's own properties.
            BindingContext = this;
        }

		/// <summary>
		/// In portrait, the content is stacked over the keypad in rows with a 60:40 ratio; in
		/// landscape, they sit side by side in columns with the same ratio. Unused tracks collapse
		/// to zero.
		/// </summary>
		protected override void OnSizeAllocated(double width, double height)
		{
			base.OnSizeAllocated(width, height);
            bool portrait = height > width;

			if (portrait) {
				this.gridMainFrame.ColumnDefinitions [0].Width = new GridLength(100, GridUnitType.Star);
				this.gridMainFrame.ColumnDefinitions [1].Width = new GridLength(0, GridUnitType.Absolute);
				this.gridMainFrame.ColumnDefinitions [2].Width = new GridLength(0, GridUnitType.Absolute);

				this.gridMainFrame.RowDefinitions [0].Height = new GridLength(60, GridUnitType.Star);
				this.gridMainFrame.RowDefinitions [1].Height = new GridLength(1, GridUnitType.Star);
                this.gridMainFrame.RowDefinitions [2].Height = new GridLength(40, GridUnitType.Star);

				Grid.SetColumn (keyboard, 0);
				Grid.SetRow (keyboard, 2);
			} else {
				this.gridMainFrame.ColumnDefinitions [0].Width = new GridLength(60, GridUnitType.Star);
				this.gridMainFrame.ColumnDefinitions [1].Width = new GridLength(1, GridUnitType.Auto);
				this.gridMainFrame.ColumnDefinitions [2].Width = new GridLength(40, GridUnitType.Star);

				this.gridMainFrame.RowDefinitions [0].Height = new GridLength(100, GridUnitType.Star);
				this.gridMainFrame.RowDefinitions [1].Height = new GridLength(0, GridUnitType.Absolute);
				this.gridMainFrame.RowDefinitions [2].Height = new GridLength(0, GridUnitType.Absolute);

				Grid.SetColumn (keyboard, 2);
                Grid.SetRow (keyboard, 0);
			}

            RotationHelper.FixToolBar(portrait, this.rootLayout);
        }

        /// <summary>
        /// Declaration order matters, because the visibility properties compare cursor values and
        /// OnNextClicked advances by adding one.
        /// </summary>
        enum DataField 
        { 
            Account, 
            AccountVerify, 
            Amount 
        }

        enum EditActions 
        { 
            Add, 
            Remove 
        }
    }
}
