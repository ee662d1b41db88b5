using System;
using System.Collections.Generic;
using System.Windows.Input;
using Acr.UserDialogs;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace IxvoLor
{
	public partial class PlansInquiryPage : ContentPage
	{			
		private int _activeField;
		private int _maxEnabledField;
		private bool _keypadVisible;
		private ITimer _timer;
		private GetPlansProductsRequest _infoRequest;

		public List<string> Details{ get; set; }
		public List<bool> IsActive { get; set; }

		/// <summary>
		/// Gets the title size.
		/// </summary>
		/// <value>The size of the title.</value>
		public int TitleSize { get; set; }

		/// <summary>
		/// Gets the size of the sub title.
		/// </summary>
		/// <value>The size of the sub title.</value>
		public int SubTitleSize { get; set; }

		/// <summary>
		/// Gets the size of the small title.
		/// </summary>
		/// <value>The size of the small title.</value>
		public int SmallTitleSize { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether the keyboard is visible.
		/// </summary>
		/// <value><c>true</c> if keyboard visible; otherwise, <c>false</c>.</value>
		public bool KeypadVisible{ 
			get{ 
				return _keypadVisible;
			} 
			set{ 
				_keypadVisible = value;
				OnPropertyChanged ("KeypadVisible");
			}
		}

		/// <summary>
		/// Gets the add char command.
		/// </summary>
		/// <value>The add char command.</value>
		public ICommand AddCharCommand {get;protected set;}

		/// <summary>
		/// Gets the delete char command.
		/// </summary>
		/// <value>The delete char command.</value>
		public ICommand DeleteCharCommand {get;protected set;}

		/// <summary>
		/// Three fields: the phone number, the phone number again and the ZIP code.
		/// </summary>
		public PlansInquiryPage(Database database, ITimer timer)
		{
			InitializeComponent ();

			_timer = timer;
			_infoRequest = new GetPlansProductsRequest ();
			_maxEnabledField = 3;

			TitleSize = DependencyService.Get<IFontSize> ().GetLargeSize ();
			SubTitleSize = DependencyService.Get<IFontSize> ().GetMediumSize ();
			SmallTitleSize = DependencyService.Get<IFontSize> ().GetSmallSize ();

			AddCharCommand = new Command<string> (AddChar);
			DeleteCharCommand = new Command<string> (DeleteChar);

			CreateStyles ();
			OnClearClicked (this, EventArgs.Empty);

			App.Initializer.MainNavigation.PushTimeout (this);
		}

		protected void CreateStyles()
		{
			// Create an instance of the service that provides the font size to use for this platform.
			// We do this once here, since we're going to use the service multiple times below.
			var fontSizeService = DependencyService.Get<IFontSize>();

			// Create a style that affects the the views of type Button.
			var buttonStyle = new Style(typeof(Button))
			{
				Setters =
				{
					new Setter {Property = Button.FontSizeProperty, Value = fontSizeService.GetMediumSize()},
					new Setter {Property = Button.TextColorProperty, Value = Color.FromHex ("#3a3a3a")},
					new Setter {Property = Button.BorderColorProperty, Value = Color.FromHex ("#d6d6d6")},
					new Setter {Property = Button.BorderWidthProperty, Value = 1},
					new Setter {Property = Button.BorderRadiusProperty, Value = 2},
					new Setter {Property = Button.FontAttributesProperty, Value = FontAttributes.Bold},
					new Setter {Property = VisualElement.BackgroundColorProperty, Value = Color.FromHex("e9ffe9")}
				}
			};

			var numPadButtonStyle = new Style(typeof(Button))
			{
				Setters =
				{
					new Setter {Property = Button.FontSizeProperty, Value = fontSizeService.GetSmallSize()},
					new Setter {Property = Button.TextColorProperty, Value = Color.Black},
					new Setter {Property = Button.BorderColorProperty, Value = Color.FromHex ("#d7d7d7")},
					new Setter {Property = Button.BackgroundColorProperty, Value = Color.Transparent},
					new Setter {Property = Button.BorderWidthProperty, Value = 1},
					new Setter {Property = Button.BorderRadiusProperty, Value = 1},
					new Setter {Property = Button.FontAttributesProperty, Value = FontAttributes.Bold}
				}
			};	

			// Delcare the style as a resource, so it can be used by the controls on the page.
			this.Resources = new ResourceDictionary();
			// The keys "ButtonStyle" and "ButtonStyle2" must match the names the page markup looks
			// up.
			this.Resources.Add("ButtonStyle", buttonStyle);
			this.Resources.Add("ButtonStyle2", numPadButtonStyle);
		}

		/// <summary>
		/// Validates only the field at _activeField against Details, indexed 0 = phone, 1 = phone
		/// confirmation, 2 = zip code. Each failure shows an alert and returns false, so the caller
		/// must stop advancing.
		/// </summary>
		protected bool IsFieldValid()
		{
			string detail = Details [_activeField].Trim ();

			if (detail.Length == 0 && _activeField == 0) {
				Application.Current.MainPage.DisplayAlert("Attention !", "The phone number cannot be blank.", "OK");
				return false;
			}

			// Field 1 is compared after trimming against the untrimmed field 0. A blank field 1
			// fails here as a mismatch, since there is no separate blank check for it.
			if (detail != Details [0] && _activeField == 1) {
				Application.Current.MainPage.DisplayAlert("Attention !", "The phone numbers are not equal", "OK");
				return false;
			}

			if (detail.Length == 0 && _activeField == 2) {
				Application.Current.MainPage.DisplayAlert("Attention !", "The Zip Code cannot be blank.", "OK");
				return false;
			}

			// A phone number must be exactly 10 characters, for example "5551234567". Length is
			// the only check, so any character the keypad sends counts.
			if (detail.Length != 10 && (_activeField == 0 || _activeField == 1)) {
				Application.Current.MainPage.DisplayAlert ("Attention !", "Invalid Phone Number.", "OK");
				return false;
			}

			if (detail.Length != 5 && _activeField == 2) {
				Application.Current.MainPage.DisplayAlert ("Attention !", "Invalid Zip Code.", "OK");
				return false;
			}
				
			return true;
		}

		protected void OnNextClicked(object sender, EventArgs args)
		{
			if (!IsFieldValid ()) {
				return;
			}

			// make the next field active
			if (_activeField == _maxEnabledField - 1) {

				Device.BeginInvokeOnMainThread (async () => {   // synchronous code freezes UI
					using (UserDialogs.Instance.Loading ("Loading Plans...")) {

						// Request available plans
						await _infoRequest.GetPlansProducts (new ComcastPlansProductsRequest () {
						PhoneNumber = Details [0],
						ZipCode = Details [2],
						TerminalId = Convert.ToString (App.Initializer.Merchant.TerminalId),
						SerialNumber = App.Initializer.DeviceIdentifier,
						MerchantId = App.Initializer.Merchant.MerchantId,
						MerchantPassword = ""
						});

						// Any status other than 200 is treated as a failure. The clerk sees the
						// server's error text, and the page is replaced by a fresh instance that
						// keeps the same timer.
						if (_infoRequest.PlansProductsResponse.Status != 200) {
							await App.Current.MainPage.DisplayAlert ("Network Error !", 
								"There was an error retrieving available plans from the server. Please try again later.\n" + _infoRequest.PlansProductsResponse.ErrorMessage, "Accept");

							// Current page is peeked. Just pop it.
							if (App.Initializer.MainNavigation.Peek () == this)
								App.Initializer.MainNavigation.PopTimeout ();
							// A new page object is used, not OnClearClicked, so all state resets,
							// including _maxEnabledField and the button text.
							Application.Current.MainPage = new PlansInquiryPage (App.Initializer.Database, _timer);
						} else {

							// These values are stored on the shared initializer before navigating,
							// because the product page is built only from the plans list.
							App.Initializer.InquiryReferenceNumber = _infoRequest.PlansProductsResponse.Data.ReferenceNumber;
							App.Initializer.PlansZipCode = Details [2];
							App.Initializer.PlansPhone = Details [0];

							// Create products
							var product = new PlansProducts (App.Initializer.Database,
								              _infoRequest.PlansProductsResponse.Data.Plans);

							// Show Products
							Application.Current.MainPage = new ProductSelectPage (product, "Available Plans");
						}
					}
				});
			} else {
				// Clamped so _activeField never passes the last enabled field, keeping Details and
				// IsActive indexes in range.
				_activeField = Math.Min (_activeField + 1, _maxEnabledField - 1);
				IsActive [_activeField] = true;

				// Once the last field is reached, the same button submits instead of advancing.
				// The branch above this one depends on that.
				if (_activeField == _maxEnabledField - 1) {
					buttonNext.Text = "Go to Plans";
				}
			}

			OnPropertyChanged("IsActive");
		}

		protected void OnClearClicked(object sender, EventArgs args)
		{
			_activeField = 0;
			KeypadVisible = true;
			buttonNext.Text = "Next";

			IsActive = new List<bool>{ true, false, false};
			// Fields hold a single space rather than an empty string as their "empty" value.
			// AddChar trims it away on the first key, and IsFieldValid trims before checking
			// length.
			Details = new List<string>{ " ", " ", " "};

			OnPropertyChanged("IsActive");
			OnPropertyChanged("Details");
		}

		/// <summary>
		/// Called when the page becomes active.
		/// </summary>
		protected override void OnAppearing()
		{
			base.OnAppearing();
			BindingContext = this;
		}

		/// <summary>
		/// Called when [size allocated].
		/// </summary>
		/// <param name="width">The width.</param>
		/// <param name="height">The height.</param>
		protected override void OnSizeAllocated(double width, double height)
		{
			base.OnSizeAllocated(width, height);

			// Taller than wide puts the keypad below the form in a 70/30 row split. Otherwise it
			// sits to the right in a 59/1/40 column split, where the 1-star column holds the
			// separator.
			bool useHorizontal = height > width;

			// Definitions are cleared first because this runs on every size change. Without
			// clearing, rows and columns would pile up on each rotation.
			gridMainFrame.ColumnDefinitions.Clear ();
			gridMainFrame.RowDefinitions.Clear ();
			separator.IsVisible = !useHorizontal;

			if (useHorizontal) {
				gridMainFrame.RowDefinitions.Add (new RowDefinition {
					Height = new GridLength (70, GridUnitType.Star)
				});

				gridMainFrame.RowDefinitions.Add (new RowDefinition {
					Height = new GridLength (30, GridUnitType.Star)
				});

				gridMainFrame.ColumnDefinitions.Add (new ColumnDefinition {
					Width = new GridLength (100, GridUnitType.Star)
				});

				Grid.SetColumn (keyboard, 0);
				Grid.SetRow (keyboard, 1);
			} else {
				gridMainFrame.RowDefinitions.Add (new RowDefinition {
					Height = new GridLength (100, GridUnitType.Star)
				});

				gridMainFrame.ColumnDefinitions.Add (new ColumnDefinition {
					Width = new GridLength (59, GridUnitType.Star)
				});

				gridMainFrame.ColumnDefinitions.Add (new ColumnDefinition {
					Width = new GridLength (1, GridUnitType.Star)
				});

				gridMainFrame.ColumnDefinitions.Add (new ColumnDefinition {
					Width = new GridLength (40, GridUnitType.Star)
				});

				Grid.SetColumn (keyboard, 2);
				Grid.SetRow (keyboard, 0);
			}

			RotationHelper.FixToolBar (useHorizontal, rootLayout);
		}

		/// <summary>
		/// Appends a character to the active field.
		/// </summary>
		/// <param name="value">The character to add.</param>
		private void AddChar(string value)
		{
			// Trimming first removes the placeholder space, so the first key turns " " into "5"
			// and not " 5".
			Details [_activeField] = Details [_activeField].Trim ();
			Details [_activeField] += value;
			OnPropertyChanged("Details");
			// Each keypress resets the inactivity timer.
			_timer.Reset ();
		}

		/// <summary>
		/// Deletes the last character of the active field, or clears it on "CLR".
		/// </summary>
		/// <param name="value">The key pressed.</param>
		private void DeleteChar(string value)
		{
			// "CLR" wipes the whole active field. Any other value deletes one trailing character.
			if (value == "CLR") {
				Details [_activeField] = "";
			} else if (Details [_activeField].Length > 0) {
				Details [_activeField] = Details [_activeField].Substring (0, Details [_activeField].Length - 1);
			}

			// An emptied field goes back to the one-space placeholder, matching the state
			// OnClearClicked sets.
			if (Details [_activeField].Length == 0) {
				Details [_activeField] = " ";
			}

			OnPropertyChanged("Details");
			_timer.Reset ();
		}
	}
}
