/*
 * XAML markup extension that turns its Text key into a localized string. It looks the key up in
 * the per-platform resource set for the captured culture and falls back to the key itself when no
 * entry exists.
 */
using IxvoLor.Interfaces;
using System;
using System.Reflection;
using System.Resources;
using System.Globalization;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace IxvoLor
{
    [ContentProperty("Text")]
    public class TranslateExtension : IMarkupExtension
    {
        /// <summary>
        /// Set only on iOS and Android. On other platforms it stays null, and ResourceManager then
        /// uses the current UI culture.
        /// </summary>
        private readonly CultureInfo ci;

        /// <summary>
        /// Picks the iOS, Android or WinPhone resource name for the running platform.
        /// </summary>
        private string ResourceId = Device.OnPlatform("IxvoLor.iOS.AppResource", "IxvoLor.Droid.AppResource", "IxvoLor.WinPhone.AppResource");
        
        public TranslateExtension()
        {

            if (Device.OS == TargetPlatform.iOS || Device.OS == TargetPlatform.Android)
            {
                ci = DependencyService.Get<ILocalise>().GetCurrentCultureInfo();
            }
        }

        public string Text { get; set; }

        public object ProvideValue(IServiceProvider serviceProvider)
        {
            // A missing key yields an empty string, not null.
            if (Text == null)
                return "";

            // A new ResourceManager is created on every call.
            var resMgr = new ResourceManager(ResourceId, typeof(TranslateExtension).GetTypeInfo().Assembly);

            var translatedTxt = resMgr.GetString(Text, ci);
            if (translatedTxt == null)
            {
                translatedTxt = Text; // Use original text
            }
            return translatedTxt;
        }
    }
}
