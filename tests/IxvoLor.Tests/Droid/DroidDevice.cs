using System;
using System.Linq;
using System.Threading;
using Android.App;
using Android.Content;
using IxvoLor.Tests.App;

namespace IxvoLor.Tests.Droid
{
    /// <summary>
    /// The Android device as these tests play it: the process's one app host (AppHostFixture: the
    /// app's MainApplication, Xamarin.Forms on an activity of its own thread, a home folder of its
    /// own, a host that records what the app asks of Android). The register's apps take the
    /// actions in Host.Handled.
    /// </summary>
    public static class DroidDevice
    {
        public static string Home => AppHostFixture.DataFolder;

        /// <summary>The activity on screen (Forms.Context).</summary>
        public static Activity Screen => AppHostFixture.Screen;

        public static AppHostFixture.Host Start() => AppHostFixture.Start();

        /// <summary>The service a started intent names, made and run as Android runs an IntentService.</summary>
        public static void Run(Intent started)
        {
            var service = (IntentService)Activator.CreateInstance(started.Component.Type);
            service.PerformCreate();
            service.PerformHandleIntent(started);
        }

        /// <summary>Pays the register's last order if it is open, so the next product starts an order of its own.</summary>
        public static void CloseOpenOrder()
        {
            var last = Devices.Register.Current.Orders.LastOrDefault();
            if (last != null && last.Payments.Count == 0)
            {
                Devices.Register.Current.Pay(last.Id, last.Total);
            }
        }

        public static bool Until(Func<bool> condition) => SpinWait.SpinUntil(condition, 10000);
    }
}
