using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;
using IxvoLor;
using IxvoLor.Interfaces;
using SQLite;
using Xamarin.Forms;
using Xunit;

namespace IxvoLor.Tests.App
{
    /// <summary>
    /// The app's host for the tests that go through App.Initializer: the web services stand-in
    /// (stubs/Server) with this process's proxy settings pointed at it, Xamarin.Forms started on
    /// the Android stand-in, a data folder of its own, and the device services the app asks
    /// DependencyService for (their Android implementations come with the Android head).
    /// One per test process: a process reads its proxy and CA settings once.
    /// </summary>
    public sealed class AppHostFixture : IDisposable
    {
        public static readonly string DataFolder = Path.Combine(Path.GetTempPath(), "ixvolor-tests-" + Guid.NewGuid().ToString("N"));

        /// <summary>Whether the device is the register (IClover).</summary>
        public static bool OnRegister;

        readonly Process _server;

        [DllImport("libc")]
        static extern int setenv(string name, string value, int overwrite);

        public AppHostFixture()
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
            _server = Process.Start(start);
            for (var line = _server.StandardOutput.ReadLine(); line != "READY"; line = _server.StandardOutput.ReadLine())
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
            Environment.SetEnvironmentVariable("SIMPLESTORAGE_DIR", DataFolder);

            // Forms' main thread is one of its own, so these tests' awaits do not wait on it.
            var main = new Thread(() => Forms.Init(new DeviceContext(), null));
            main.Start();
            main.Join();
            DependencyService.Register<ISQLite, DeviceSQLite>();
            DependencyService.Register<IDocuments, DeviceDocuments>();
            DependencyService.Register<IDeviceIdentifier, Device>();
            DependencyService.Register<IClover, Device>();
            DependencyService.Register<IIntentResults, Device>();
            DependencyService.Register<ILog, DeviceLog>();
            DependencyService.Register<IFontSize, DeviceFontSize>();
            DependencyService.Register<ILocalise, DeviceLocale>();

            // The screen, in dp, as the Android head stores it before the app starts.
            IxvoLor.App.ScreenWidth = 800;
            IxvoLor.App.ScreenHeight = 1280;
            IxvoLor.App.ScreenDensity = 1;

            // The app starts on a terminal that is not the register, so its registration wizard
            // is the lead one.
            _ = IxvoLor.App.Initializer.GetRegistrationController;
        }

        public void Dispose()
        {
            _server.Kill(true);
            _server.WaitForExit();
            _server.Dispose();
            try
            {
                Directory.Delete(DataFolder, true);
            }
            catch (IOException)
            {
                // A write the app started in the background (an image, a setting) was still going.
            }
        }

        sealed class DeviceContext : Android.Content.Context
        {
        }

        sealed class DeviceSQLite : ISQLite
        {
            public SQLiteConnection GetConnection() => new SQLiteConnection(Path.Combine(DataFolder, Database.DatabaseName));
        }

        sealed class DeviceDocuments : IDocuments
        {
            public string GetImagesPath() => Directory.CreateDirectory(Path.Combine(DataFolder, ImagesConstant.ImagesFolderName)).FullName;
            public string GetFlagsFolder() => Path.Combine(DataFolder, ImagesConstant.FlagsFolderName);
            public bool CreateFlagsFolder() => false;
            public bool ImageExist(string imagePath) => File.Exists(imagePath);
            public FileStream openImg(string imagePath) => File.OpenRead(imagePath);
        }

        /// <summary>
        /// A terminal whose serial number is not known to the device (the server's terminal
        /// 10076116 of merchant 834, the app's default merchant row).
        /// </summary>
        sealed class Device : IDeviceIdentifier, IClover, IIntentResults
        {
            public string GetDeviceIdentifier() => "";
            public string GetApplicationVersion() => "1.0";
            public string GetApplicationIdentifier() => "com.ellafen.prepaidmini";
            public bool IsRunningClover() => OnRegister;
            public bool IsCloverStation() => false;
            public System.Threading.Tasks.Task<Droid.MerchantInfo> GetMerchantInformation() => System.Threading.Tasks.Task.FromResult<Droid.MerchantInfo>(null);
            public void SendIntentResult(string action, string command, string content) => throw new NotSupportedException();
            public void SendIntentMultipleResults(string action, System.Collections.Generic.List<Tuple<string, string>> commands) => throw new NotSupportedException();
            public void SendOrderToClover(string productName, decimal amount, CommandResponse response, bool isTaxable = false) => throw new NotSupportedException();
            public System.Threading.Tasks.Task<System.Collections.Generic.List<string>> GetPrepaidLineItems(string orderId) => throw new NotSupportedException();
            public void StartManualPay(decimal totalAmount) => throw new NotSupportedException();
            public void StartManualRefund(decimal amount) => throw new NotSupportedException();
            public void PrintReceipt(string textToPrint) => throw new NotSupportedException();
            public void StartApplication(string packageName) => throw new NotSupportedException();
            public void StartRegisterOrder(string orderId) => throw new NotSupportedException();
        }

        sealed class DeviceLog : ILog
        {
            public void Info(string message, string tag = "", int line = 0, string path = "")
            {
            }
        }

        sealed class DeviceLocale : ILocalise
        {
            public CultureInfo GetCurrentCultureInfo() => CultureInfo.CurrentUICulture;
            public void SetLocale(CultureInfo ci) => CultureInfo.CurrentUICulture = ci;
        }

        sealed class DeviceFontSize : IFontSize
        {
            public int GetSmallSize() => 12;
            public int GetMediumSize() => 16;
            public int GetPlusSize() => 18;
            public int GetLargeSize() => 22;
            public int GetExtraLargeSize() => 28;
        }
    }

    [CollectionDefinition(Name)]
    public class AppHostCollection : ICollectionFixture<AppHostFixture>
    {
        public const string Name = "App host";
    }
}
