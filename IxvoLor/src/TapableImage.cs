using System;
using Xamarin.Forms;

namespace IxvoLor
{
    /// <summary>
    /// An image that raises Tapped when it is tapped. Tag and TappedParam carry what the handler
    /// needs to know about the tile (a product, a category tuple).
    /// </summary>
    public class TapableImage : Image
    {
        public static readonly BindableProperty TappedParamProperty =
            BindableProperty.Create(nameof(TappedParam), typeof(object), typeof(TapableImage), null);

        public event EventHandler Tapped;

        public object Tag { get; set; }

        public object TappedParam
        {
            get { return GetValue(TappedParamProperty); }
            set { SetValue(TappedParamProperty, value); }
        }

        public TapableImage()
        {
            var tap = new TapGestureRecognizer();
            tap.Tapped += (sender, e) => Tapped?.Invoke(this, EventArgs.Empty);
            GestureRecognizers.Add(tap);
        }
    }
}
