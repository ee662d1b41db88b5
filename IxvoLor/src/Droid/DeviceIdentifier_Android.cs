/*
 * Builds a device identifier from a network card's hardware address, picking the lowest-indexed
 * interface whose name starts with "wlan" and falling back to one starting with "eth". It also
 * reports the app's package name and version name, all through the Android application context.
 */
using Java.Net;
using System;
using System.Linq;
using Android.OS;
using Android.App;
using System.Net.NetworkInformation;
using Android.Content;
using CustomExtensions;

[assembly: Xamarin.Forms.Dependency(typeof(IxvoLor.Droid.DeviceIdentifier_Android))]
namespace IxvoLor.Droid
{
    public class DeviceIdentifier_Android : IDeviceIdentifier
    {
        public Context Context { get { return Application.Context; } }

        public string GetDeviceIdentifier()
        {
            byte[] mac = null;

            var nets = Java.Net.NetworkInterface.NetworkInterfaces.GetEnumerable<Java.Net.NetworkInterface>();

            var interfaces = nets.Select(n => n).ToList();


            // Ordering by Index makes the pick repeatable when several interfaces match; for
            // example, wlan1 at index 5 loses to wlan0 at index 3.
            var wifiInterfaces = interfaces.Where(n => n.DisplayName.StartsWith("wlan")).OrderBy(n => n.Index).ToList();
            var ethernetInterfaces = interfaces.Where(n => n.DisplayName.StartsWith("eth")).OrderBy(n => n.Index).ToList();

            if (wifiInterfaces.Count > 0)
            {
                mac = wifiInterfaces[0].GetHardwareAddress();
            }
            else if (ethernetInterfaces.Count > 0)
            {
                mac = ethernetInterfaces[0].GetHardwareAddress();
            }


            if (mac != null)
            {
                // Formats the bytes as hyphen-separated hex pairs, so {0x02, 0xAB} gives "02-AB";
                // no matching interface or no address leads to the empty string below.
                return BitConverter.ToString(mac);
            }

            return "";
        }

        public string GetApplicationVersion()
        {
           return Context.PackageManager.GetPackageInfo(Context.PackageName, 0).VersionName;
        }

        public string GetApplicationIdentifier()
        {
            return Context.PackageName;
        }
    }
}
