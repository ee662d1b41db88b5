/*
 * Shows two keyboard layouts, abcKeyBoard and symKeyBoard, in one content view and lets a tap
 * switch between them. The constructor loads the XAML, builds two button styles sized by the
 * IFontSize service's small size, registers them under ButtonStyle and ButtonStyleSmall, and sets
 * which keyboard starts visible. ChangeKeyBoard later flips both IsVisible flags together, so the
 * two layouts always stay in opposite states.
 */
using Xamarin.Forms;

namespace IxvoLor
{
    public partial class AlphaNumericKeyPad56ViewPort : ContentView
    {
        public bool ShowNumericKeyboardFirst { get; set; }
        public AlphaNumericKeyPad56ViewPort ()
		{

            // This call has to run before the visibility lines at the end, because it creates
            // abcKeyBoard and symKeyBoard from the XAML.
            InitializeComponent ();
            // Both styles go into a new ResourceDictionary, and the XAML buttons find them by key.
            var buttonStyle = new Style(typeof(Button))
            {
                Setters = {
                    new Setter { Property = Button.FontSizeProperty,  Value= DependencyService.Get<IFontSize>().GetSmallSize() },
                    new Setter { Property = Button.TextColorProperty, Value = Color.FromHex("#7e7e7e") },
                    new Setter { Property = Button.BorderColorProperty, Value = Color.FromHex("#d7d7d7") },
                    new Setter {Property = Button.BackgroundColorProperty, Value = Color.FromHex("#f7f7f7")},
                    new Setter {Property = Button.BorderWidthProperty, Value = 1} ,
                    new Setter {Property = Button.BorderRadiusProperty, Value = 4},
                }
            };

            // Compared with ButtonStyle, this style uses black italic text and a border radius of
            // 1 instead of 4, while font size, border colour, background and border width stay the
            // same.
            var buttonStyleSmall = new Style(typeof(Button))
            {
                Setters = {
                    new Setter { Property = Button.FontSizeProperty, Value = DependencyService.Get<IFontSize>().GetSmallSize() },
                    new Setter { Property = Button.TextColorProperty, Value = Color.Black},
                    new Setter {Property = Button.BorderColorProperty, Value = Color.FromHex("#d7d7d7") },
                    new Setter {Property = Button.BackgroundColorProperty, Value = Color.FromHex("#f7f7f7") },
                    new Setter {Property = Button.FontAttributesProperty, Value = FontAttributes.Italic},
                    new Setter {Property = Button.BorderWidthProperty, Value = 1} ,
                    new Setter {Property = Button.BorderRadiusProperty, Value = 1},

                }
            };

            Resources = new ResourceDictionary();
            Resources.Add("ButtonStyle", buttonStyle);
            Resources.Add("ButtonStyleSmall", buttonStyleSmall);

            // ShowNumericKeyboardFirst is read only here, during construction, so it decides which
            // keyboard shows first. Exactly one keyboard is visible.
            symKeyBoard.IsVisible = ShowNumericKeyboardFirst;
            abcKeyBoard.IsVisible = !ShowNumericKeyboardFirst;
        }

        /// <summary>
        /// Swaps the two keyboards, so exactly one of them stays visible after each tap.
        /// </summary>
        void ChangeKeyBoard(object sender,
                                     System.EventArgs args)
        {
            // The old value is saved before either write, so both assignments use the same state:
            // if abcKeyBoard was visible, it turns hidden and symKeyBoard turns visible, and the
            // next tap reverses that.
            var abcVisibility = abcKeyBoard.IsVisible;

            abcKeyBoard.IsVisible = !abcVisibility;

            symKeyBoard.IsVisible = abcVisibility;

        }
    }

}
