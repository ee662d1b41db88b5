/*
 * Lets the user enter the merchant's sales tax as a percentage on an on-screen keypad, then saves
 * it. The keypad commands build the value by editing its text. The value is held as a percent in
 * _taxPercent, while TaxPercent reads it back divided by 100. Done saves that fraction to the
 * merchant and the database, then leaves the page. The constructor's PushTimeout is matched by
 * PopTimeout on Cancel and on Done.
 */
using System;
using System.Windows.Input;
using Xamarin.Forms;

namespace IxvoLor
{
	public partial class AssignTaxPage : ContentPage
	{
		/// <summary>
		/// The two sides use different units: the setter takes a percent such as 7, and the getter
		/// returns it divided by 100, here 0.07. Writing the getter's result back through the
		/// setter would shrink the value a hundredfold.
		/// </summary>
		public decimal TaxPercent
		{
			get
			{
				return _taxPercent / 100;
			}
			set
			{
				_taxPercent = value;
				OnPropertyChanged("TaxPercent");
			}
		}
		/// <summary>
		/// Starts from the stored merchant fraction scaled to a percent, so a stored 0.07 gives
		/// 7.00.
		/// </summary>
		private decimal _taxPercent = App.Initializer.Merchant.Tax * 100;

		public string ExampleInfo {
			get
			{
				return "Example: If your sales tax is 7%, enter 7.00% ";
			} 
		}
        public AssignTaxPage()
        {
			InitializeComponent();
			CreateStyles();
			CreateKeyboardCommands();
			BindingContext = this;
			App.Initializer.MainNavigation.PushTimeout(this);
		}


		public ICommand AddCharCommand { get; protected set; }

		public ICommand DeleteCharCommand { get; protected set; }

		private void CreateKeyboardCommands()
		{
			// Appends the key's text to the current value's text and parses the result, so with 12
			// held, key 5 gives "125" and then 125. A zero typed on zero is ignored, and combined
			// text longer than five characters is refused. Only accepted keys reset the timer.
			this.AddCharCommand = new Command<string>((value) =>
			{
				if ((this._taxPercent == (decimal)0 && value == "0") || (_taxPercent + value).Length > 5)
				{
					return;
				}
				this.TaxPercent = decimal.Parse(_taxPercent + value);
				App.Initializer.TimeoutTimer.Reset();
			});

			this.DeleteCharCommand = new Command<string>((value) =>
			{
				// CLR, or a value of one character, resets to zero. Otherwise the last character
				// of the text is dropped and the rest is parsed, so 125 becomes 12.
				if (value == "CLR" || _taxPercent.ToString().Length <= 1)
				{
					this.TaxPercent = (decimal)0;
				}
				else if (_taxPercent != (decimal)0)
				{
					this.TaxPercent = decimal.Parse(_taxPercent.ToString().Substring(0, _taxPercent.ToString().Length - 1));
				}
				App.Initializer.TimeoutTimer.Reset();
			});
		}

		private void CreateStyles()
		{
			var buttonStyle = new Style(typeof(Button))
			{
				Setters = {
								new Setter { Property = Button.FontSizeProperty, Value =  DependencyService.Get<IFontSize>().GetMediumSize() },
								new Setter { Property = Button.TextColorProperty, Value = Color.Black },
							    new Setter { Property = Button.BorderColorProperty, Value = Color.FromHex("d6d6d6") },
							    new Setter { Property = Button.BorderWidthProperty, Value = 1 },
							   new Setter { Property = Button.BorderRadiusProperty, Value = 2 },
								new Setter { Property = Button.FontAttributesProperty, Value = FontAttributes.Bold }
							}
			};

			this.Resources = new ResourceDictionary();
			this.Resources.Add("ButtonStyle", buttonStyle);
			this.Resources.Add("FontMedium", DependencyService.Get<IFontSize>().GetMediumSize());
			this.Resources.Add("FontPlus", DependencyService.Get<IFontSize>().GetPlusSize());
			this.Resources.Add("FontLarge", DependencyService.Get<IFontSize>().GetLargeSize());
			this.Resources.Add("FontExtraLarge", DependencyService.Get<IFontSize>().GetExtraLargeSize());
		}

		/// <summary>
		/// Undoes the constructor's PushTimeout and shows whatever page is now on top of the stack,
		/// leaving the merchant's tax unchanged.
		/// </summary>
		public void OnClickedCancel(object sender, EventArgs args)
		{
			App.Initializer.MainNavigation.PopTimeout();
			Application.Current.MainPage = (Page)App.Initializer.MainNavigation.Peek();
			
		}
		public void OnClickedDone(object sender, EventArgs args)
		{
			// Saves the fraction from the getter, not the percent held in the field.
			App.Initializer.Merchant.Tax = this.TaxPercent;
			App.Initializer.Database.SaveMerchantDetails(App.Initializer.Merchant);

			// Pops two navigation entries before replacing the main page.
			App.Initializer.MainNavigation.PopTimeout();  
			App.Initializer.MainNavigation.PopTimeout();  
			Application.Current.MainPage = new AdditionalSettings();
		}

		public void OnClickedTax(object sender, EventArgs args)
        {
		}

		protected override void OnSizeAllocated(double width, double height)
		{
			var isPortrait = height > width;
			// Cleared first because this runs on every size change; otherwise each rotation would
			// append more rows and columns. Portrait puts the keypad in the lower 30 percent, and
			// landscape puts it in the right 40 percent.
			gridMainFrame.ColumnDefinitions.Clear();
			gridMainFrame.RowDefinitions.Clear();
			if (isPortrait)
			{
				gridMainFrame.RowDefinitions.Add(new RowDefinition() { Height = new GridLength(70, GridUnitType.Star) });
				gridMainFrame.RowDefinitions.Add(new RowDefinition() { Height = new GridLength(30, GridUnitType.Star) });
				gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition() { Width = new GridLength(100, GridUnitType.Star) });
				Grid.SetColumn(keyboard, 0);
				Grid.SetRow(keyboard, 1);
			}
			else
			{
				gridMainFrame.RowDefinitions.Add(new RowDefinition() { Height = new GridLength(100, GridUnitType.Star) });
				gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition() { Width = new GridLength(60, GridUnitType.Star) });
				gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition() { Width = new GridLength(40, GridUnitType.Star) });
				Grid.SetColumn(keyboard, 1);
				Grid.SetRow(keyboard, 0);
			}
			base.OnSizeAllocated(width, height);
		}
	}

	public class AmountType
	{
		public EAmountType Type { get; set; }
		public string Name { get; set; }
	}
}
