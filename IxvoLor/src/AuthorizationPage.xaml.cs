/*
 * Collects a code or password typed on an on-screen keypad and hands it, with the page itself, to
 * a caller-supplied command. The constructor options choose a numeric or alphanumeric keypad, a
 * length limit and whether input is masked. The add and delete commands edit InputData, which
 * never holds an empty string: blank input is stored as one space, and that placeholder also
 * disables the continue button. In masked mode each new character is shown briefly before the
 * whole label turns to bullets. Rotation rebuilds the grid so the keypad sits below the input in
 * portrait and to its right in landscape.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Input;
using Acr.UserDialogs;
using IxvoLor.Interfaces;
using IxvoLor.Resx;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using Device = Xamarin.Forms.Device;

namespace IxvoLor {
	[XamlCompilation(XamlCompilationOptions.Compile)]
	public partial class AuthorizationPage : ContentPage {
		private string _inputData = " ";
		private bool _isNumericKeyboard;
		private int _maxLength;
		private string _authorizationTitle = "";
		private bool _enableBtn;

		/// <summary>
		/// Any null, empty or whitespace value is stored as a single space, and EnableBtn is true
		/// only for non-blank input.
		/// </summary>
		public string InputData {
			get => _inputData;
			set {
				_inputData = value;
				if (string.IsNullOrWhiteSpace(_inputData)) {
					_inputData = " ";
				}

				EnableBtn = !string.IsNullOrWhiteSpace(_inputData);
				OnPropertyChanged(nameof(InputData));
			}
		}

		public string CustomerServiceInfo => IxvoLor.Resx.AppResource.CustomerServiceInfo + AlrirenNumbers.CustomerServiceHelp;
		public bool EnableBtn {
			get => _enableBtn;
			set {
				_enableBtn = value;
				OnPropertyChanged(nameof(EnableBtn));
			}
		}

		/// <summary>
		/// When adding, a single character is shown as typed; otherwise the newest character is
		/// appended after the bullets already shown, so "12" then "3" briefly reads "••3". Deleting
		/// skips the reveal and masks at once, and blank input leaves the label as the placeholder
		/// space.
		/// </summary>
		public void PaswordEffect(bool adding = true) {
			Device.BeginInvokeOnMainThread(async () => {
				// Length is read again after the delay, so the bullet count matches the input as it
				// is then; for "123" this gives three bullets after 250 ms.
				int index = _inputData.Length;
				if (!string.IsNullOrWhiteSpace(_inputData) && adding) {
					if (index == 1) {
						inputLabel.Text = _inputData.ToString();
					} else {
						inputLabel.Text += _inputData.Last().ToString();
					}

					await Task.Delay(250);
					index = _inputData.Length;
				}

				if (!string.IsNullOrWhiteSpace(_inputData)) {
					inputLabel.Text = new string('•', index);
				} else {
					inputLabel.Text = _inputData;
				}
			});
		}

		public string AuthorizationTitle {
			get => _authorizationTitle;
			set {
				_authorizationTitle = value;
				OnPropertyChanged(nameof(AuthorizationTitle));
			}
		}

		public bool IsNumericKBVisible => _isNumericKeyboard;
		public bool IsFullKBVisible => !_isNumericKeyboard;

		public ICommand AddCharCommand { get; protected set; }
		public ICommand DeleteCharCommand { get; protected set; }
		public ICommand DataEnteredCommand { get; set; }

		public bool InformationVisible { get; set; }
		public bool SecureTyping { get; private set; }

		/// <summary>
		/// Built once per page from the merchant serial number and the Android package version
		/// name.
		/// </summary>
		public string Information { get; } =
			AppResource.Serial_Number + ": " + App.Initializer.Merchant.SerialNumber + " " +
			AppResource.Version + ": " + global::Android.App.Application.Context.PackageManager.GetPackageInfo(global::Android.App.Application.Context.PackageName, 0).VersionName;


		public NumericKeyPad56View numericKB { get; private set; }

		public AlphaNumericKPRotatoryView alphaNumKB { get; private set; }

		public AuthorizationPage(string title, int maxLength, bool numericKeyboard = true, bool isAdministration = false, bool secureTyping = false, string titleHeaderText = "Authorization", KeyboardFace alphaNumKeyboardFace = KeyboardFace.Numeric) {
			// These fields are set before InitializeComponent so the bindings and the chosen
			// keypad see the final values.
			_isNumericKeyboard = numericKeyboard;
			_authorizationTitle = title;
			_maxLength = maxLength;
			SecureTyping = secureTyping;
			InformationVisible = isAdministration;

			InitializeComponent();
			CreateStyles();
			CreateKeyboardCommands();
			// Only one keypad is created; the other property stays null, and OnSizeAllocated
			// relies on _isNumericKeyboard to touch the right one.
			if (numericKeyboard) {
				numericKB = new NumericKeyPad56View();
				gridMainFrame.Children.Add(numericKB);
			} else {
				alphaNumKB = new AlphaNumericKPRotatoryView(); 
				alphaNumKB.ActualFace = alphaNumKeyboardFace;
				gridMainFrame.Children.Add(alphaNumKB);
			}

			BindingContext = this;
		}

		private void CreateStyles() {
			Style buttonStyle = new Style(typeof(Button)) {
				Setters =
				{
					new Setter {Property = Button.FontSizeProperty, Value = DependencyService.Get<IFontSize>().GetLargeSize()},
					new Setter {Property = Button.TextColorProperty, Value = Color.Black},
					new Setter {Property = Button.BorderColorProperty, Value = Color.FromHex("d6d6d6")},
					new Setter {Property = Button.BorderWidthProperty, Value = 1},
					new Setter {Property = Button.BorderRadiusProperty, Value = 2},
					new Setter {Property = Button.FontAttributesProperty, Value = FontAttributes.Bold},
					new Setter {Property = View.BackgroundColorProperty, Value = Color.FromHex("e9ffe9")},
				}
			};

			Resources = new ResourceDictionary();

			Resources.Add("ButtonStyle", buttonStyle);
			Resources.Add("FontLarge", DependencyService.Get<IFontSize>().GetLargeSize());
			Resources.Add("FontSmall", DependencyService.Get<IFontSize>().GetSmallSize());
			Resources.Add("FontExtraLarge", DependencyService.Get<IFontSize>().GetExtraLargeSize());
		}

		private void CreateKeyboardCommands() {
			AddCharCommand = new Command<string>((value) => {
				// A limit of zero means no limit; the trimmed length is compared, so the
				// placeholder space does not count. With a limit of 4 and input "1234", further
				// characters are ignored, but the label is still refreshed.
				if (_maxLength == 0 || InputData.Trim().Length < _maxLength) {
					// A first non-blank character replaces the placeholder space. A blank
					// character on blank input returns early, so input never starts with
					// whitespace and the label is left as it was.
					if (string.IsNullOrWhiteSpace(InputData) && !string.IsNullOrWhiteSpace(value)) {
						InputData = value;
					} else {
						if (string.IsNullOrWhiteSpace(InputData)) return;
						InputData = InputData + value;
					}
				}

				if (!SecureTyping) {
					inputLabel.Text = InputData;
				} else {
					PaswordEffect();
				}
			});

			DeleteCharCommand = new Command<string>((value) => {
				// "CLR" clears everything; any other value removes one trailing character.
				if (value == "CLR") InputData = "";
				else if (InputData.Length > 0) InputData = InputData.Substring(0, InputData.Length - 1);

				if (string.IsNullOrEmpty(InputData)) {
					InputData = " ";
				}

				if (!SecureTyping) {
					inputLabel.Text = InputData;
				} else {
					PaswordEffect(false);
				}
			});
		}

		void OnClickedContinue(object sender, EventArgs args) {
			// Sends a list holding this page and the trimmed input; with no command set, the click
			// does nothing.
			DataEnteredCommand?.Execute(new List<object>() {this, InputData.Trim()});
		}

		void OnClickedCancel(object sender, EventArgs args) {
			Application.Current.MainPage = new HomePage();
		}

		protected override void OnSizeAllocated(double width, double height) {
			base.OnSizeAllocated(width, height);
			bool isPortrait = height > width;
			gridMainFrame.ColumnDefinitions.Clear();
			gridMainFrame.RowDefinitions.Clear();
			// Portrait uses a 70/30 row split with the keypad in the lower row; landscape uses a
			// 60/40 column split with the keypad in the right column.
			if (isPortrait) {
				gridMainFrame.RowDefinitions.Add(new RowDefinition {Height = new GridLength(70, GridUnitType.Star)});
				gridMainFrame.RowDefinitions.Add(new RowDefinition {Height = new GridLength(30, GridUnitType.Star)});
				gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition() {Width = new GridLength(100, GridUnitType.Star)});
				if (_isNumericKeyboard) {
					Grid.SetColumn(numericKB, 0);
					Grid.SetRow(numericKB, 1);
				} else {
					alphaNumKB.Orientation = IxvoLor.Orientation.Portrait;
					Grid.SetColumn(alphaNumKB, 0);
					Grid.SetRow(alphaNumKB, 1);
				}
			} else {
				gridMainFrame.RowDefinitions.Add(new RowDefinition {Height = new GridLength(100, GridUnitType.Star)});
				gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition() {Width = new GridLength(60, GridUnitType.Star)});
				gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition() {Width = new GridLength(40, GridUnitType.Star)});
				if (_isNumericKeyboard) {
					Grid.SetColumn(numericKB, 1);
					Grid.SetRow(numericKB, 0);
				} else {
					alphaNumKB.Orientation = IxvoLor.Orientation.Lanscape;
					Grid.SetColumn(alphaNumKB, 1);
					Grid.SetRow(alphaNumKB, 0);
				}
			}

			RotationHelper.FixToolBar(isPortrait, rootLayout);
		}
	}
}
