using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;
using Android.App;
using Android.Content;
using Android.Runtime;
using IxvoLor.Droid;
using Xamarin.Forms;
using Xunit;

namespace IxvoLor.Tests.App
{
    /// <summary>
    /// The one app host of this test process, shared by the App tests (collection "App host") and
    /// the Droid tests (DroidDevice.Start): the web services stand-in (stubs/Server) with this
    /// process's proxy settings pointed at it, the app's MainApplication made and created on a
    /// home folder of its own (HOME: the app's database, settings and images), Xamarin.Forms
    /// started on an activity (Screen, Forms.Context) of its own thread, and a host that records
    /// what the app asks of Android. The device services are the app's own Android ones
    /// ([assembly: Dependency] of its Droid head); the device is not the register unless a test
    /// sets Build.Manufacturer to "Clover". Started once, on first use, and stopped when the
    /// process ends: a process reads its proxy and CA settings once, and Forms, DependencyService,
    /// Application.Context and AndroidHost.Current are process-wide.
    ///
    /// Pages/ tests join it with [Collection(AppHostCollection.Name)] and change none of that
    /// process-wide state: no Forms.Init with another context (use AppHostFixture.Screen, not a
    /// new Activity), no new Android Application (Application.Context is the app's MainApplication),
    /// no DependencyService.Register of doubles, no server, HOME or proxy variables of their own.
    /// A page test that needs a live main thread calls Forms.Init(AppHostFixture.Screen, null) on a
    /// thread of its own (Forms.Context stays the same activity) and runs MainLooper.RunPending
    /// there. What a test sets on the device (Build.Manufacturer, App.IntentAction) it sets back.
    /// </summary>
    public sealed class AppHostFixture
    {
        public sealed class Host : RecordingHost
        {
            /// <summary>The register's apps take these actions.</summary>
            public readonly HashSet<string> Handled = new HashSet<string>();

            public override ComponentName ResolveActivity(Intent intent)
            {
                return intent.Component ?? (Handled.Contains(intent.Action) ? new ComponentName("com.clover.register", intent.Action) : null);
            }

            public Intent LastStarted => StartedActivities.LastOrDefault().Intent;
        }

        public static readonly string DataFolder = Path.Combine(Path.GetTempPath(), "ixvolor-tests-" + Guid.NewGuid().ToString("N"));

        /// <summary>The activity on screen (Forms.Context).</summary>
        public static Android.App.Activity Screen { get; private set; }

        static readonly Lazy<Host> host = new Lazy<Host>(Boot);

        [DllImport("libc")]
        static extern int setenv(string name, string value, int overwrite);

        public AppHostFixture()
        {
            Start();
        }

        public static Host Start() => host.Value;

        static Host Boot()
        {
            Directory.CreateDirectory(DataFolder);
            var root = AppContext.BaseDirectory;
            while (!Directory.Exists(Path.Combine(root, "stubs", "Server")))
                root = Path.GetDirectoryName(root);
            var serverDll = Directory.GetFiles(Path.Combine(root, "stubs", "Server", "bin"), "Server.dll", SearchOption.AllDirectories)
                .OrderByDescending(File.GetLastWriteTimeUtc).First();
            var start = new ProcessStartInfo("dotnet") { RedirectStandardOutput = true, UseShellExecute = false };
            foreach (var arg in new[] { serverDll, "--port", "0", "--data", Path.Combine(DataFolder, "server") })
                start.ArgumentList.Add(arg);
            var server = Process.Start(start);
            AppDomain.CurrentDomain.ProcessExit += (sender, e) => Stop(server);
            for (var line = server.StandardOutput.ReadLine(); line != "READY"; line = server.StandardOutput.ReadLine())
            {
                if (line == null)
                    throw new InvalidOperationException("The web services stand-in stopped before it was ready.");
                var equals = line.IndexOf('=');
                if (equals <= 0)
                    continue;
                Environment.SetEnvironmentVariable(line.Substring(0, equals), line.Substring(equals + 1));
                if (line.StartsWith("SSL_CERT_FILE="))
                    setenv("SSL_CERT_FILE", line.Substring(equals + 1), 1);
            }
            Environment.SetEnvironmentVariable("HOME", DataFolder);
            Environment.SetEnvironmentVariable("SIMPLESTORAGE_DIR", DataFolder);

            var recording = new Host();
            AndroidHost.Current = recording;
            new MainApplication(IntPtr.Zero, JniHandleOwnership.DoNotTransfer).OnCreate();
            Screen = new Android.App.Activity();
            // Forms' main thread is one of its own, so the tests' awaits do not wait on it.
            var main = new Thread(() => Forms.Init(Screen, null));
            main.Start();
            main.Join();
            Screen.PerformCreate(null);
            Xamarin.Forms.Application.SetCurrentApplication(new Xamarin.Forms.Application());

            // The screen, in dp, as the Android head stores it before the app starts.
            IxvoLor.App.ScreenWidth = 800;
            IxvoLor.App.ScreenHeight = 1280;
            IxvoLor.App.ScreenDensity = 1;

            // The app starts on a terminal that is not the register, so its registration wizard
            // is the lead one.
            _ = IxvoLor.App.Initializer.GetRegistrationController;
            return recording;
        }

        static void Stop(Process server)
        {
            server.Kill(true);
            server.WaitForExit();
            server.Dispose();
            try
            {
                Directory.Delete(DataFolder, true);
            }
            catch (IOException)
            {
                // A write the app started in the background (an image, a setting) was still going.
            }
        }
    }

    [CollectionDefinition(Name)]
    public class AppHostCollection : ICollectionFixture<AppHostFixture>
    {
        public const string Name = "App host";
    }
}
