// The app started through the device stand-in (stubs/Device), as a person starts it from the README: from the
// launcher on a new device, and by a caller app's START intent; the product grids it draws. Each run is the device program with its own
// server stand-in, its screen read from standard output.
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using Xunit;

namespace IxvoLor.Tests.DeviceHost
{
    /// <summary>
    /// A new device started once from the launcher: its data folder (kept for later runs) and its screen.
    /// </summary>
    public sealed class StartedDevice : IDisposable
    {
        public StartedDevice()
        {
            Data = Path.Combine(Path.GetTempPath(), "device-test-" + Guid.NewGuid().ToString("N"));
            Screen = Run("--reset", "quit");
        }

        public string Data { get; }

        public string Screen { get; }

        public string Run(string arguments, string input)
        {
            var start = new ProcessStartInfo("dotnet", "\"" + DeviceDll() + "\" --data \"" + Data + "\" " + arguments)
            {
                RedirectStandardInput = true,
                RedirectStandardOutput = true
            };
            // The device starts its own server stand-in.
            foreach (var proxy in new[] { "HTTP_PROXY", "HTTPS_PROXY", "http_proxy", "https_proxy" })
            {
                start.Environment.Remove(proxy);
            }
            using var device = Process.Start(start);
            device.StandardInput.Write(input + "\n");
            device.StandardInput.Close();
            var screen = device.StandardOutput.ReadToEndAsync();
            Assert.True(device.WaitForExit(180000), "the device program did not end");
            return screen.Result;
        }

        static string DeviceDll()
        {
            var folder = new DirectoryInfo(AppContext.BaseDirectory);
            while (!Directory.Exists(Path.Combine(folder.FullName, "stubs", "Device")))
            {
                folder = folder.Parent;
            }
            return Directory.GetFiles(Path.Combine(folder.FullName, "stubs", "Device", "bin"), "Device.dll", SearchOption.AllDirectories)
                .OrderByDescending(File.GetLastWriteTimeUtc).First();
        }

        public void Dispose()
        {
            Directory.Delete(Data, true);
        }
    }

    public class StartTests : IClassFixture<StartedDevice>
    {
        readonly StartedDevice device;

        public StartTests(StartedDevice device)
        {
            this.device = device;
        }

        [Fact]
        public void LauncherReachesTheHomePageWithTheProductsTheUpdatersFetched()
        {
            var home = device.Screen.LastIndexOf("== HomePage ==", StringComparison.Ordinal);
            Assert.True(home >= 0, device.Screen);
            // The top sellers of the server's sales index, best first, with their downloaded images.
            Assert.Matches(@"\[image, tap\] 301001\.png\n.*\[image, tap\] 302001\.png", device.Screen.Substring(home));
        }

        [Fact]
        public void StartIntentForDomesticReachesTheProductList()
        {
            // On a new device: the page is built again once the catalog is downloaded.
            var screen = device.Run("--reset --action com.ellafen.prepaidmini --extra COMMAND=START --extra PRODUCT=DOMESTIC", "quit");

            Assert.Contains("== ProductSelectPage", screen);
            Assert.Contains("Domestic Top-Up", screen);
            // The grid's renderer draws each product's image; its code only when the settings ask for it.
            Assert.Contains("[item] 301001.png\n", screen);
        }

        [Fact]
        public void TheProductCodesSettingShowsTheCodesOnTheProductImages()
        {
            var screen = device.Run("", "tap 6\ntype 2 7410\ntap 5\ntap 7\ntap 5\nback\nback\ntap 7\nquit");

            Assert.Contains("[item] 301001.png | 301001\n", screen);
        }
    }
}
