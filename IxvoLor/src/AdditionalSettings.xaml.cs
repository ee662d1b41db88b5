/*
 * Binds a settings page to persisted preferences and merchant fields, showing each option only for
 * the platform or merchant its Show property allows. Most toggles read and write one preference
 * key in their getters and setters, so the stored value is the only state. The two demo-mode
 * switches are handled in code rather than by binding: each asks for confirmation before turning
 * on, and the internet variant must also succeed on a server call before its preference changes.
 * The tax and E911 buttons replace the main page with an editor whose callback stores the new
 * amount on the merchant and saves it to the database.
 */
using System.Threading.Tasks;
using Acr.UserDialogs;
using IxvoLor.Interfaces;
using IxvoLor.Resx;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace IxvoLor
{
	[XamlCompilation(XamlCompilationOptions.Compile)]
	public partial class AdditionalSettings : ContentPage {
		public bool ActivatedDemoMode { 
			get => App.Initializer.Preferences.Get(Preference.DemoMode, false);
			set => App.Initializer.Preferences.Put(Preference.DemoMode, value); 
		} 

		public bool ShowDemoMode { get => !App.Initializer.IsRunningOnClover; }

		public bool ActivatedDemoModeWithInternet { 
			get => App.Initializer.Preferences.Get(Preference.DemoModeWithInternet, false);
			set => App.Initializer.Preferences.Put(Preference.DemoModeWithInternet, value); 
		} 

		public bool ShowDemoModeWithInternet { get => App.Initializer.Merchant.MerchantId == 90334; } 

		public bool CanReleaseOrdersByItSelf { 
			get => App.Initializer.Preferences.Get(Preference.ReleaseOrdersByItSelf, false);
			set {
				App.Initializer.Preferences.Put(Preference.ReleaseOrdersByItSelf, value); 
				OnPropertyChanged(nameof(CanReleaseOrdersByItSelf));
			}
		} 

		/// <summary>
		/// Unlike the other preference toggles, this one defaults to true when the key has never
		/// been written.
		/// </summary>
		public bool CanAvoidCloverCreditCardProcessing { 
			get => App.Initializer.Preferences.Get(Preference.AvoidCloverCreditCardProcessing, true);
			set {
				App.Initializer.Preferences.Put(Preference.AvoidCloverCreditCardProcessing, value); 
				OnPropertyChanged(nameof(CanAvoidCloverCreditCardProcessing));
			}
		} 

		public bool CanProductsCodeOnImages { 
			get => App.Initializer.Preferences.Get(Preference.ProductsCodeOnImages, false);
			set {
				App.Initializer.Preferences.Put(Preference.ProductsCodeOnImages, value); 
				OnPropertyChanged(nameof(CanProductsCodeOnImages));
			}
		} 

		public bool CanWorkByDefault { 
			get => App.Initializer.Preferences.Get(Preference.WorkByDefault, false);
			set {
				App.Initializer.Preferences.Put(Preference.WorkByDefault, value); 
				OnPropertyChanged(nameof(CanWorkByDefault));
			}
		} 

		/// <summary>
		/// The getter reads the initializer's current tax flag rather than the preference key the
		/// setter writes, so both must agree for the switch to reflect what was stored.
		/// </summary>
		public bool ApplySalesTax { 
			get => App.Initializer.ApplyTaxRate;
			set {
				App.Initializer.Preferences.Put(Preference.ApplySalesTax, value);
				OnPropertyChanged(nameof(ApplySalesTax));
			}
		}

		public bool ApplyE911 {
			get => App.Initializer.Preferences.Get(Preference.ApplyE911, false);
			set {
				App.Initializer.Preferences.Put(Preference.ApplyE911, value);
				OnPropertyChanged(nameof(ApplyE911));
			}
		}
		public bool ShowE911 {
			get => false;
		}

		public bool ShowReleaseOrders { get => App.Initializer.Merchant.CanExecuteSales == 1 && !App.Initializer.IsRunningOnClover; }

		/// <summary>
		/// True only for one specific merchant id and only when running on Clover; the
		/// products-code option below uses the same id without the platform check.
		/// </summary>
		public bool ShowAvoidCloverCreditCardProcessing { get => App.Initializer.Merchant.MerchantId == 834 && App.Initializer.IsRunningOnClover; }

		public bool ShowProductsCodeOnImages { get => App.Initializer.Merchant.MerchantId == 834; }

		public bool ShowWorkByDefault { get => !App.Initializer.IsRunningOnClover; }

		public bool ShowApplyTax { get => true; }

		/// <summary>
		/// Formats the tax as a number with two decimals plus a percent sign, for example 8.25
		/// gives "8.25 %".
		/// </summary>
		public string TaxesButtonText {
			get {
				return App.Initializer.Merchant.Tax.ToString("n2") + " %";
			}
		}
		/// <summary>
		/// A fixed E911 amount is shown as currency and any other type as a percentage, so 1.5
		/// reads "$1.50" under a US culture or "1.50 %" as a percent; both formats follow the
		/// current culture.
		/// </summary>
		public string E911ButtonText {
			get {
				if(App.Initializer.Merchant.E911AmountType == EAmountType.Fixed) {
					return App.Initializer.Merchant.E911.ToString("c");
				}
				else {
					return App.Initializer.Merchant.E911.ToString("n2") + " %";
				}
			}
		}

		/// <summary>
		/// Styles are built after InitializeComponent, and the two demo switches are set from the
		/// stored preferences directly because they are driven by handlers instead of bindings.
		/// </summary>
		public AdditionalSettings () {
			InitializeComponent ();
			CreateStyles();
			BindingContext = this;
			demoModeSwitch.IsToggled = ActivatedDemoMode;
			demoModeSwitchInternet.IsToggled = ActivatedDemoModeWithInternet;
			App.Initializer.MainNavigation.PushTimeout(this);
		}

		/// <summary>
		/// Replaces the page's whole resource dictionary with a new one holding the button style
		/// and the three font sizes, so anything placed in Resources before this call is dropped.
		/// </summary>
		private void CreateStyles() {
			Style buttonStyle = new Style (typeof(Button)) {
				Setters = {
					new Setter { Property = Button.FontSizeProperty, Value = DependencyService.Get<IFontSize> ().GetMediumSize () },
					new Setter { Property = Button.TextColorProperty, Value = Color.Black },
					new Setter { Property = Button.BorderColorProperty, Value = Color.FromHex ("d6d6d6")},
					new Setter { Property = Button.BorderWidthProperty, Value = 1 },
					new Setter { Property = Button.BorderRadiusProperty, Value = 2 },
					new Setter { Property = Button.FontAttributesProperty, Value = FontAttributes.Bold },
					new Setter { Property = View.BackgroundColorProperty, Value = Color.FromHex ("e9ffe9") },
				}
			};

			Resources = new ResourceDictionary ();
			Resources.Add ("ButtonStyle", buttonStyle);
			Resources.Add ("FontMedium", DependencyService.Get<IFontSize> ().GetMediumSize ());
			Resources.Add ("FontLarge", DependencyService.Get<IFontSize> ().GetLargeSize ());
			Resources.Add ("FontExtraLarge", DependencyService.Get<IFontSize> ().GetExtraLargeSize ());
		}

		/// <summary>
		/// Does nothing while sales tax is off. The editor is fixed to percent, and its callback
		/// ignores the returned type, storing only the amount.
		/// </summary>
		public void OnTaxButtonClicked(object sender, System.EventArgs args) {
			if (!ApplySalesTax) {
				return;
			}

			Application.Current.MainPage = new FeesAndTaxesConfigPage((decimal amount, EAmountType type) => {
				App.Initializer.Merchant.Tax = amount;
				App.Initializer.Database.SaveMerchantDetails(App.Initializer.Merchant);
			}, EAmountType.Percent, App.Initializer.Merchant.Tax, "Tax rate", false);
		}

		/// <summary>
		/// Unlike the tax editor, this one lets the user pick between amount types, and the
		/// callback stores both the amount and the chosen type before saving.
		/// </summary>
		public void OnE911ButtonClicked(object sender, System.EventArgs args) {
			if(!ApplyE911) {
				return;
			}
			Application.Current.MainPage = new FeesAndTaxesConfigPage((decimal amount, EAmountType type) => {
				App.Initializer.Merchant.E911 = amount;
				App.Initializer.Merchant.E911AmountType = type;
				App.Initializer.Database.SaveMerchantDetails(App.Initializer.Merchant);
			}, App.Initializer.Merchant.E911AmountType, App.Initializer.Merchant.E911, "E911 tax", showAmountTypes: true);
		}

		public async void DemoModeSwitch(object sender, ToggledEventArgs e) {
			Switch _switch = sender as Switch;
			// Only a switch-on from the off state asks for confirmation; a declined dialog sets
			// both the preference and the switch back to false.
			if (!ActivatedDemoMode && e.Value) {
				ActivatedDemoMode = _switch.IsToggled = await UserDialogs.Instance.ConfirmAsync ("Are you sure you want activate this configuration? All interaction with the app will be completely false. You are fully responsible for how you use this application under this configuration.", "Enter on DemoMode");
			} else if (!e.Value) {
				ActivatedDemoMode = false;
			}
			// The toolbar indicator always ends up matching the stored preference, whichever
			// branch ran.
			toolBar.IsDemoMode = ActivatedDemoMode;
		}

		/// <summary>
		/// Because the right-hand side of a chained assignment runs first, the switch changes
		/// before the preference does. When that change fires this handler again, the preference
		/// still holds its old value and the guards skip both branches.
		/// </summary>
		public async void DemoModeWitInternetSwitch (object sender, ToggledEventArgs e) {
			var _switch = sender as Switch;
			EToggleDemoMode status = e.Value ? EToggleDemoMode.Activate : EToggleDemoMode.Unactivate;
			if (!ActivatedDemoModeWithInternet && e.Value) {
				if (await UserDialogs.Instance.ConfirmAsync("Are you sure you want activate this configuration? All interaction with the app will be completely false. You are fully responsible for how you use this application under this configuration.", "Enter on DemoMode")) {
					ActivatedDemoModeWithInternet = _switch.IsToggled = await ToggleDemoModeWithInternet(status);
				} else {
					_switch.IsToggled = false;
				}
			} else if (!e.Value && ActivatedDemoModeWithInternet) {
				// The result is negated because a successful server call means demo mode is now
				// off; if the call fails, the preference stays true and the switch flips back on.
				ActivatedDemoModeWithInternet = _switch.IsToggled = !await ToggleDemoModeWithInternet(status);
			}
			toolBar.IsDemoMode = ActivatedDemoModeWithInternet;
		}

		/// <summary>
		/// Returns true only when the server call reports success. A false result or any exception
		/// shows an alert and returns false, and the loading indicator is disposed when the using
		/// block ends.
		/// </summary>
		private async Task<bool> ToggleDemoModeWithInternet (EToggleDemoMode status) {
			try {
				using (UserDialogs.Instance.Loading(status == EToggleDemoMode.Activate ? "Activating demo mode..." : "Disabling demo mode...")) {
					bool result = await App.Initializer.MerchantUpdates.ToggleMerchantDemoModeV2 (status);
					if (result) return true;
					await Application.Current.MainPage.DisplayAlert ("Something was wrong", "Demo mode could not be " + (status == EToggleDemoMode.Activate ? "activated" : "disabled") + ". Try again later.\n", "Accept");
				}
			} catch (System.Exception) {
				await Application.Current.MainPage.DisplayAlert ("Network Error", "Please check your internet connection and try again.\n", "Accept");
			}
			return false;
		}

		protected override void OnSizeAllocated(double width, double height) {
			base.OnSizeAllocated (width, height);
			// A square size counts as landscape, since only a strictly greater height selects
			// portrait.
			bool isPortrait = height > width;
			RotationHelper.FixToolBar (isPortrait, rootLayout);
		}
	}
}
