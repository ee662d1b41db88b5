/*
 * Sets up the button styles of a numeric keypad view. After InitializeComponent it creates two
 * Button styles and registers them in a new ResourceDictionary under "ButtonStyle" and
 * "ButtonStyleSmall", with the same keys and setter values as the keyboard view above. Assigning
 * Resources replaces whatever dictionary the property held before.
 */
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using static Xamarin.Forms.DependencyService;

namespace IxvoLor
{
	public partial class NumericKeyPad56View : ContentView
	{

		public NumericKeyPad56View()
		{
			InitializeComponent ();
			// The font size is read from an IFontSize implementation obtained through
			// DependencyService, so one must be registered before this view is constructed.
			var ButtonCommonStyle = new Style(typeof(Button))
			{
				Setters ={new Setter { Property = Button.FontSizeProperty,  Value = DependencyService.Get<IFontSize>().GetSmallSize() },
				new Setter { Property = Button.TextColorProperty, Value = Color.FromHex("#7e7e7e") },
				new Setter { Property = Button.BorderColorProperty, Value = Color.FromHex("#d7d7d7")},
				new Setter { Property = Button.BackgroundColorProperty, Value = Color.FromHex("#f7f7f7")},
				new Setter { Property = Button.BorderWidthProperty, Value = 1 },
				new Setter { Property = Button.BorderRadiusProperty, Value = 4 } }
			};
			// Black italic text with 1-unit corners, in contrast to the grey text and 4-unit
			// corners of the common style above.
			var ButtonStyle = new Style(typeof(Button))
			{
				Setters ={new Setter { Property = Button.FontSizeProperty,  Value = DependencyService.Get<IFontSize>().GetSmallSize() },
				new Setter { Property = Button.TextColorProperty, Value = Color.Black },
				new Setter { Property = Button.BorderColorProperty, Value = Color.FromHex("#d7d7d7")},
				new Setter { Property = Button.BackgroundColorProperty, Value = Color.FromHex("#f7f7f7")},
				new Setter { Property = Button.FontAttributesProperty, Value = FontAttributes.Italic},
				new Setter { Property = Button.BorderWidthProperty, Value = 1 },
				new Setter { Property = Button.BorderRadiusProperty, Value = 1 } }
			};

			Resources = new ResourceDictionary();
			Resources.Add("ButtonStyle", ButtonCommonStyle);
			Resources.Add("ButtonStyleSmall", ButtonStyle);
		}
	}
}
