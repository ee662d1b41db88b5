namespace IxvoLor.Droid
{
    /// <summary>
    /// A platform culture name split into its parts: "en-ES" or "en_ES" gives the language code "en".
    /// </summary>
    public class PlatformCulture
    {
        public PlatformCulture(string platformCultureString)
        {
            LanguageCode = platformCultureString.Replace("_", "-").Split('-')[0];
        }

        public string LanguageCode { get; private set; }
    }
}
