/*
 * Launcher activity that shows the splash theme and immediately starts MainActivity; NoHistory
 * keeps it out of the back stack, so Back from MainActivity does not return to it.
 */
using Android.App;
using Android.Content.PM;
using Android.OS;
using Android;
using Android.Content;
using Android.Util;
using Prepaid = IxvoLor.Droid;
using Xamarin.Forms;
using CustomExtensions;

namespace IxvoLor.Droid
{
    [Activity(Theme = "@style/Theme.Splash", MainLauncher = true, NoHistory = true, ConfigurationChanges = ConfigChanges.ScreenSize | ConfigChanges.Orientation)]
    public class SplashActivity : Activity
    {
        protected override void OnCreate(Bundle bundle)
        {
            base.OnCreate(bundle);
            StartActivity(typeof(Prepaid.MainActivity));
        }
    }
}
