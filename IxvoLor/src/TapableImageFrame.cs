using System;
using Xamarin.Forms;

namespace IxvoLor
{
    /// <summary>
    /// A frame (usually around an icon) that raises Tapped with itself as sender, so the handler
    /// reads the row it belongs to from its BindingContext.
    /// </summary>
    public class TapableImageFrame : Frame
    {
        public event EventHandler Tapped;

        public TapableImageFrame()
        {
            var tap = new TapGestureRecognizer();
            tap.Tapped += (sender, e) => Tapped?.Invoke(this, EventArgs.Empty);
            GestureRecognizers.Add(tap);
        }
    }
}
