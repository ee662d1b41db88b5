/*
 * Returns five fixed font sizes by dividing pixel constants by the display's scaled density and
 * truncating to int, so the sizes shrink as the user's font scale or the screen density grows.
 */
using Xamarin.Forms;
using Android.Content;
using Android.App;

[assembly: Xamarin.Forms.Dependency(typeof(IxvoLor.Droid.FontSize_Android))]
namespace IxvoLor.Droid
{
    public class FontSize_Android : IFontSize
    {
        public Context Context { get { return Android.App.Application.Context; } }

        public int GetExtraLargeSize()
        {
           return (int)PixelsToSp(40);
        }

        public int GetLargeSize()
        {
            return (int)PixelsToSp(35);
        }

        public int GetPlusSize()
        {
            return (int)PixelsToSp(30);
        }


        public int GetMediumSize()
        {
            return (int)PixelsToSp(25);
        }

        public int GetSmallSize()
        {
              return (int)PixelsToSp(20);
        }


        /// <summary>
        /// With a scaled density of 2.0, 35 px gives 17.5, which GetLargeSize truncates to 17;
        /// SpToPixels does the inverse multiplication.
        /// </summary>
        public float PixelsToSp(float px)
        {
            float scaledDensity = Context.Resources.DisplayMetrics.ScaledDensity;
            return px / scaledDensity;
        }

        public float SpToPixels(float sp)
        {
            float scaledDensity = Context.Resources.DisplayMetrics.ScaledDensity;
            return sp * scaledDensity;
        }


    }
}
