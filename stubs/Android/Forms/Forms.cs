// Stands for Xamarin.Forms' Android platform start (Xamarin.Forms.Platform.Android: Forms.Init and
// Forms.Context): what Init sets up so that the real Xamarin.Forms package runs on this stand-in -
// Device.PlatformServices (main-thread dispatch, timers, the assemblies DependencyService scans,
// RuntimePlatform Android), Device.Info and the system resources provider.
using System;
using Android.Content;
using Android.OS;
using Xamarin.Forms.Internals;
using Xamarin.Forms.Platform.Android;

namespace Xamarin.Forms
{
    public static class Forms
    {
        /// <summary>
        /// The activity given to the last Init.
        /// </summary>
        public static Context Context { get; private set; }

        public static bool IsInitialized { get; private set; }

        /// <summary>
        /// The calling thread becomes the main (UI) thread: what is posted to it runs there when
        /// the host runs MainLooper.RunPending.
        /// </summary>
        public static void Init(Context activity, Bundle bundle)
        {
            Context = activity;
            MainLooper.Prepare();
            Device.PlatformServices = new AndroidPlatformServices();
            var metrics = activity.Resources.DisplayMetrics;
            Device.Info = new AndroidDeviceInfo(metrics.WidthPixels, metrics.HeightPixels, metrics.Density);
            Device.SetIdiom(Math.Min(metrics.WidthPixels, metrics.HeightPixels) / metrics.Density >= 600 ? TargetIdiom.Tablet : TargetIdiom.Phone);
            if (!IsInitialized)
            {
                DependencyService.Register<ISystemResourcesProvider, ResourcesProvider>();
            }
            IsInitialized = true;
        }
    }
}
