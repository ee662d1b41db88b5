/*
 * Gives each Label it renders the bundled Inconsolata.otf typeface from the app's assets and sets
 * the label's maximum line count to 5120.
 */
using Android.Graphics;
using Xamarin.Forms;
using Xamarin.Forms.Platform.Android;

namespace IxvoLor.Droid
{
    public class LongLabelRenderer : LabelRenderer
    {
        protected override void OnElementChanged(ElementChangedEventArgs<Label> e)
        {
            base.OnElementChanged(e);            
            Control.Typeface = Typeface.CreateFromAsset(Context.Assets, "Inconsolata.otf");
             Control.SetMaxLines(5120);
        }
    }
}
