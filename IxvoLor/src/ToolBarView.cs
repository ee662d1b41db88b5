/*
 * A settings-page header laid out as one horizontal row: a bold title label and a red "DEMO MODE"
 * label. Both labels bind to this view's own bindable properties, Title and IsDemoMode, so a page
 * sets those two values and the labels update.
 */
using Xamarin.Forms;

namespace IxvoLor
{
    /// <summary>
    /// The bar at the top of a settings page (field toolBar): its title, and a "DEMO MODE" mark
    /// while IsDemoMode is set.
    /// </summary>
    public class ToolBarView : ContentView
    {
        public static readonly BindableProperty TitleProperty =
            BindableProperty.Create(nameof(Title), typeof(string), typeof(ToolBarView), "");

        /// <summary>
        /// The default is false, so the demo mark stays hidden until a page turns it on.
        /// </summary>
        public static readonly BindableProperty IsDemoModeProperty =
            BindableProperty.Create(nameof(IsDemoMode), typeof(bool), typeof(ToolBarView), false);

        public string Title
        {
            get { return (string)GetValue(TitleProperty); }
            set { SetValue(TitleProperty, value); }
        }

        public bool IsDemoMode
        {
            get { return (bool)GetValue(IsDemoModeProperty); }
            set { SetValue(IsDemoModeProperty, value); }
        }

        public ToolBarView()
        {
            // FillAndExpand makes the title take the row's spare width, which pushes the demo
            // label to the right end.
            var title = new Label { FontAttributes = FontAttributes.Bold, VerticalTextAlignment = TextAlignment.Center, HorizontalOptions = LayoutOptions.FillAndExpand };
            title.SetBinding(Label.TextProperty, new Binding(nameof(Title), source: this));
            var demo = new Label { Text = "DEMO MODE", TextColor = Color.Red, FontAttributes = FontAttributes.Bold, VerticalTextAlignment = TextAlignment.Center };
            // IsVisible follows IsDemoMode, and the source: this binding means the page's
            // BindingContext cannot change it.
            demo.SetBinding(IsVisibleProperty, new Binding(nameof(IsDemoMode), source: this));
            BackgroundColor = Color.FromHex("#b9e5b9");
            Padding = new Thickness(5);
            Content = new StackLayout { Orientation = StackOrientation.Horizontal, Children = { title, demo } };
        }
    }
}
