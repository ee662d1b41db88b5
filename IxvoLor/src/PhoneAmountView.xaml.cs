/*
 * Content view for entering a top-up. The constructor enlarges the labels and registers two button
 * styles in the view's resources. Each time the binding context becomes a ProductLoadDetail, the
 * view shows either the email field or the phone field, depending on the product's ExtraDetails
 * code. Three one-way converters are also defined here for use in bindings: phone formatting,
 * currency text, and visibility for positive amounts.
 */
using System;
using System.Globalization;
using CustomExtensions;
using Xamarin.Forms;

namespace IxvoLor {
	public partial class PhoneAmountView : ContentView {
		public PhoneAmountView() {
			InitializeComponent();

			// Sizes come from the platform's IFontSize service; InitializeComponent must run first
			// so that these labels exist.
			labelNumberToReload.FontSize = DependencyService.Get<IFontSize>().GetLargeSize();
			labelAmount.FontSize = DependencyService.Get<IFontSize>().GetLargeSize();
			labelPhoneNumber.FontSize = DependencyService.Get<IFontSize>().GetLargeSize();
			labelEmailAddress.FontSize = DependencyService.Get<IFontSize>().GetLargeSize();
			labelCountryCode.FontSize = DependencyService.Get<IFontSize>().GetLargeSize();
			labelTopUpPIN.FontSize = DependencyService.Get<IFontSize>().GetLargeSize();
			labelPIN.FontSize = DependencyService.Get<IFontSize>().GetLargeSize();

			CreateStyles();
		}

		protected void CreateStyles() {
			var buttonStyle = new Style(typeof(Button)) {
				Setters = {
					new Setter {
						Property = Button.FontSizeProperty,
						Value = DependencyService.Get<IFontSize>().GetSmallSize()
					},
					new Setter {
						Property = Button.TextColorProperty,
						Value = Color.Black
					},
					new Setter {
						Property = Button.BorderColorProperty,
						Value = Color.FromHex("#d7d7d7")
					},
					new Setter {
						Property = Button.BackgroundColorProperty,
						Value = Color.Transparent
					},
					new Setter {
						Property = Button.BorderWidthProperty,
						Value = 1
					},
					new Setter {
						Property = Button.BorderRadiusProperty,
						Value = 1
					},
					new Setter {
						Property = Button.FontAttributesProperty,
						Value = FontAttributes.Bold
					},
				}
			};

			var btnSendYellow = new Style(typeof(Button)) {
				Setters = {
					new Setter {
						Property = Button.FontSizeProperty,
						Value = DependencyService.Get<IFontSize>().GetMediumSize()
					},
					new Setter {
						Property = Button.TextColorProperty,
						Value = Color.FromHex("#3a3a3a")
					},
					new Setter {
						Property = Button.BorderColorProperty,
						Value = Color.FromHex("#d6d6d6")
					},
					new Setter {
						Property = Button.BorderWidthProperty,
						Value = 1
					},
					new Setter {
						Property = Button.BorderRadiusProperty,
						Value = 2
					},
					new Setter {
						Property = Button.FontAttributesProperty,
						Value = FontAttributes.Bold
					},
					new Setter {
						Property = Button.BackgroundColorProperty,
						Value = Color.FromHex("e9ffe9")
					},
				}
			};

			// A new dictionary replaces any resources set earlier, including ones from the XAML,
			// so only these two keys remain at view level.
			Resources = new ResourceDictionary();
			Resources.Add("ButtonStyle", buttonStyle);
			Resources.Add("ButtonStyle2", btnSendYellow);
		}

		protected override void OnBindingContextChanged() {
			base.OnBindingContextChanged();

			// Any other context type leaves visibility and text as they were.
			if (BindingContext is ProductLoadDetail) {
				var extraDetails = (BindingContext as ProductLoadDetail).Product.ExtraDetails;
				// Codes are compared as strings, so null or any value other than "51" or "54"
				// counts as not an email reload.
				var isEmailReload = (extraDetails == "51" || extraDetails == "54");

				emailAddresses.IsVisible = isEmailReload;
				emailAddressFrame.IsVisible = isEmailReload;
				// The phone field and its caption show only when the email frame is hidden and the
				// code is not "56"; e.g. "56" hides both fields, while "10" shows the phone field.
				labelNumberToReload.IsVisible = phoneNumberFrame.IsVisible = !emailAddressFrame.IsVisible && extraDetails != "56";

				countryCodeFrame.IsVisible = (BindingContext as ProductLoadDetail).CountryCodeVisible;
				// The caption follows the same three cases: email text, phone text, or empty for
				// "56".
				labelNumberToReload.Text = isEmailReload ? Resx.AppResource.Email_to_Reload : (!emailAddressFrame.IsVisible && extraDetails != "56") ? Resx.AppResource.Phone_Number_to_Reload : "";
			}
		}
	}

	#region Converters

	public class PhoneNumberConverter : IValueConverter {
		public object Convert(object value, Type targetType, object parameter, CultureInfo culture) {
			if (value is string) {
				// FormatPhone comes from CustomExtensions; non-string values, null included, pass
				// through unchanged.
				return (value as string).FormatPhone();
			}
			return value;
		}

		public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture) {
			// Display-only, so converting back throws.
			throw new NotSupportedException();
		}
	}

	public class CurrencyConverter : IValueConverter {
		public object Convert(object value, Type targetType, object parameter, CultureInfo culture) {
			if (value == null) {
				// Null shows a fixed "$ 0.00"; otherwise the value must be a boxed decimal for the
				// cast, and "c" formats it with the thread's current culture, not the culture
				// argument.
				return "$ 0.00";
			}

			return ((decimal)value).ToString("c");
		}

		public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture) {
			throw new NotSupportedException();
		}
	}

	public class VisibleConverter : IValueConverter {
		public object Convert(object value, Type targetType, object parameter, CultureInfo culture) {
			// True only for a non-null decimal above zero, e.g. null or 0 hides, 5.00 shows; other
			// boxed types fail the cast.
			return value != null && (decimal)value > 0;
		}

		public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture) {
			throw new NotSupportedException();
		}
	}
	#endregion
}
