// Stands for Xamarin.Forms' Android ResourcesProvider: the system styles that Device.Styles names.
using Xamarin.Forms.Internals;

namespace Xamarin.Forms.Platform.Android
{
    internal sealed class ResourcesProvider : ISystemResourcesProvider
    {
        ResourceDictionary _dictionary;

        public IResourceDictionary GetSystemResources()
        {
            if (_dictionary == null)
            {
                _dictionary = new ResourceDictionary
                {
                    [Device.Styles.TitleStyleKey] = LabelStyle(24),
                    [Device.Styles.SubtitleStyleKey] = LabelStyle(16),
                    [Device.Styles.BodyStyleKey] = LabelStyle(16),
                    [Device.Styles.CaptionStyleKey] = LabelStyle(12),
                    [Device.Styles.ListItemTextStyleKey] = LabelStyle(16),
                    [Device.Styles.ListItemDetailTextStyleKey] = LabelStyle(14)
                };
            }
            return _dictionary;
        }

        /// <summary>
        /// Each style here sets only a fixed FontSize; on Android, Xamarin.Forms builds them from
        /// the theme's text appearances.
        /// </summary>
        static Style LabelStyle(double fontSize)
        {
            return new Style(typeof(Label)) { Setters = { new Setter { Property = Label.FontSizeProperty, Value = fontSize } } };
        }
    }
}
