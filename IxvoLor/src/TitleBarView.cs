/*
 * A page header whose bold, centred label shows the bindable Title property, so a page sets Title
 * in markup or code and the text on screen follows.
 */
using Xamarin.Forms;

namespace IxvoLor
{
    /// <summary>
    /// The bar at the top of a page (fields header / titleBar) that shows the page's Title.
    /// </summary>
    public class TitleBarView : ContentView
    {
        /// <summary>
        /// The default is the empty string, so the label stays blank until a page sets Title.
        /// </summary>
        public static readonly BindableProperty TitleProperty =
            BindableProperty.Create(nameof(Title), typeof(string), typeof(TitleBarView), "");

        public string Title
        {
            get { return (string)GetValue(TitleProperty); }
            set { SetValue(TitleProperty, value); }
        }

        public TitleBarView()
        {
            var label = new Label
            {
                FontAttributes = FontAttributes.Bold,
                HorizontalTextAlignment = TextAlignment.Center,
                VerticalTextAlignment = TextAlignment.Center
            };
            // With source: this, the label reads this view's own Title and ignores the
            // BindingContext the page passes down.
            label.SetBinding(Label.TextProperty, new Binding(nameof(Title), source: this));
            BackgroundColor = Color.FromHex("#b9e5b9");
            Padding = new Thickness(5);
            Content = label;
        }
    }
}
