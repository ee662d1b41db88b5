/*
 * Detects Clover hardware from Android build info: manufacturer "Clover" marks any Clover device,
 * and model "C100" marks a station.
 */
using Android.OS;
using IxvoLor;
using IxvoLor.Droid;

[assembly: Xamarin.Forms.Dependency(typeof(IsRunningClover_Android))]


namespace IxvoLor.Droid
{
    public class IsRunningClover_Android : IClover
    {

        public bool IsRunningClover()
        {
            return Build.Manufacturer == "Clover";
        }

        public bool IsCloverStation()
        {
            return Build.Model == "C100";
        }

    }
}
