using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using Android.App;
using Android.Content;
using Android.Runtime;
using IxvoLor.Droid;

namespace IxvoLor.Tests.Droid
{
    /// <summary>
    /// The Android device as these tests play it: the app's MainApplication made and created,
    /// Xamarin.Forms started on an activity of its own thread (Forms.Context), a home folder of
    /// its own (the app's database, settings and images), and a host that records what the app asks of
    /// Android. The register's apps take the actions in Handled.
    /// </summary>
    public static class DroidDevice
    {
        public sealed class Host : RecordingHost
        {
            public readonly HashSet<string> Handled = new HashSet<string>();

            public override ComponentName ResolveActivity(Intent intent)
            {
                return intent.Component ?? (Handled.Contains(intent.Action) ? new ComponentName("com.clover.register", intent.Action) : null);
            }

            public Intent LastStarted => StartedActivities.LastOrDefault().Intent;
        }

        static readonly Lazy<Host> host = new Lazy<Host>(() =>
        {
            Home = Path.Combine(Path.GetTempPath(), "ixvolor-droid-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Home);
            Environment.SetEnvironmentVariable("HOME", Home);
            var recording = new Host();
            AndroidHost.Current = recording;
            new MainApplication(IntPtr.Zero, JniHandleOwnership.DoNotTransfer).OnCreate();
            Screen = new Activity();
            var main = new Thread(() => Xamarin.Forms.Forms.Init(Screen, null));
            main.Start();
            main.Join();
            Screen.PerformCreate(null);
            Xamarin.Forms.Application.SetCurrentApplication(new Xamarin.Forms.Application());
            return recording;
        });

        public static string Home { get; private set; }

        /// <summary>The activity on screen (Forms.Context).</summary>
        public static Activity Screen { get; private set; }

        public static Host Start() => host.Value;

        /// <summary>The service a started intent names, made and run as Android runs an IntentService.</summary>
        public static IntentService Run(Intent started)
        {
            var service = (IntentService)Activator.CreateInstance(started.Component.Type);
            service.PerformCreate();
            service.PerformHandleIntent(started);
            return service;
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
