using System;
using System.Globalization;
using Android.OS;
using Xamarin.Forms;
using IxvoLor.Droid;
using IxvoLor;
using IxvoLor.Interfaces;

[assembly: Dependency(typeof(Localize))]

namespace IxvoLor.Droid
{
    class Localize : ILocalise
    {
        CultureInfo Ci;

        public void SetLocale(CultureInfo ci)
        {
            Ci = ci;
            Console.WriteLine("CurrentCulture set: " + ci.Name);
        }

        // Not needed for sharedcode PCL solution
        public CultureInfo GetCurrentCultureInfo()
        {
            // Android language(culture) codes:
            // https://developer.android.com/reference/java/util/Locale.html
            // http://stackoverflow.com/questions/7973023/what-is-the-list-of-supported-languages-locales-on-android
            string netLanguage = "en";

            // The locale is always English here, so the device language is not read.
            Java.Util.Locale androidLocale = Java.Util.Locale.English;
            netLanguage = AndroidToDotnetLanguage(androidLocale.ToString().Replace("_", "-"));
            // this gets called a lot - try/catch can be expensive so consider caching or something

            try
            {

                // The culture is created once and cached; later calls return Ci.
                if (Ci == null)
                {
                    Ci = new CultureInfo(netLanguage);
                    SetLocale(Ci);
                }
            }
            catch (CultureNotFoundException e1)
            {
                // Android locale not valid .NET culture (eg. "en-ES" : English in Spain)
                // fallback to first characters, in this case "en"
                try
                {
                    // Falls back to the language code alone, then to "en" if that fails too.
                    var fallback = ToDotnetFallbackLanguage(new PlatformCulture(netLanguage));
                    Console.WriteLine(netLanguage + " failed, trying " + fallback + " (" + e1.Message + ")");
                    Ci = new CultureInfo(fallback);
                }
                catch (CultureNotFoundException e2)
                {
                    // Android language not valid .NET culture, falling back to English
                    Console.WriteLine(netLanguage + " couldn't be set, using 'en' (" + e2.Message + ")");
                    Ci = new CultureInfo("en");
                }
            }

            return Ci;
        }
        string AndroidToDotnetLanguage(string androidLanguage)
        {
            // certain languages need to be converted to CultureInfo equivalent
            Console.WriteLine("Android Language:" + androidLanguage);
            var netLanguage = androidLanguage; // use same by default
            // Maps Android locale codes that .NET does not accept to ones it does; all others pass
            // through unchanged.
            switch (androidLanguage)
            {
                case "ms-BN":   // Malaysian (Brunei)
                case "ms-MY":    // Malaysian (Malaysia)
                case "ms-SG":   // Malaysian (Singapore)
                                // Microsoft uses "ms" not "ms-MY" or "ms-BN" or "ms-SG" which are Android-specific
                    netLanguage = "ms";
                    break;
                case "in-ID":       // Indonesian (old 'in' instead of new 'id')
                    netLanguage = "id-ID";      // .NET 'id' = Indonesian but on Android its 'in-ID'
                    break;
                case "gsw-CH": // Schwiizertüütsch (Swiss German) is not a supported language on Windows or .NET
                    netLanguage = "de-CH"; // use German (Switzerland)
                    break;
            }
            Console.WriteLine(".NET Language/Locale:" + netLanguage);
            return netLanguage;
        }
        string ToDotnetFallbackLanguage(PlatformCulture platformCulture)
        {
            Console.WriteLine(".NET Fallback Language:" + platformCulture.LanguageCode);
            // certain languages need to be converted to CultureInfo equivalent
            var netLanguage = platformCulture.LanguageCode; // use same by default
            switch (platformCulture.LanguageCode)

            {
                case "gsw":  // .NET platform cultures collides with .NET language codes
                             // Microsoft.Win32.UnsafeNativeMethods.GetUserDefaultLCID() is not supported in the portable version.
                    netLanguage = "de-CH"; // use German (Switzerland)
                    break;
                    // add more application-specific cases here (if required) 
                    // ONLY use cultures that have been tested and known to work
            }
            Console.WriteLine(".NET Fallback Language/Locale:" + netLanguage + " (application-specific)");
            return netLanguage;
        }
    }
}
