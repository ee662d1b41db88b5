/*
 * Holds writable static strings whose values serve as named keys. Each string's value equals its
 * field name, except PromotionCode. Two fields break the pattern: ShowPromotions and
 * PromotionCode.
 */
namespace IxvoLor
{
    public static class Preference
    {
        public static string IsRegistered = "IsRegistered";
        public static string SalesReport = "SalesReport";
        public static string DemoMode = "DemoMode";
        public static string DemoModeWithInternet = "DemoModeWithInternet";
        public static string ShowDisabledCategories = "ShowDisabledCategories";
        public static string ShowDemoConfigButton = "ShowDemoConfigButton";
        public static string ReleaseOrdersByItSelf = "ReleaseOrdersByItSelf";
        public static string WorkByDefault = "WorkByDefault";
        public static string AvoidCloverCreditCardProcessing = "AvoidCloverCreditCardProcessing";
        public static string RegistrationController = "RegistrationController";
        public static string UpdateDateTime = "UpdateDateTime";
        public static string IsAddedAsLead = "IsAddedAsLead";
        public static string ProductsCodeOnImages = "ProductsCodeOnImages";
        public static string ApplySalesTax = "ApplySalesTax";
        public static string ApplyE911 = "ApplyE911";
        /// <summary>
        /// A bool flag that starts as true, not a key; any code can change it at runtime.
        /// </summary>
        public static bool ShowPromotions = true;
        /// <summary>
        /// Its value differs from its field name, unlike the key strings around it.
        /// </summary>
        public static string PromotionCode = "PROMOTIONS";
        
        public static string InstalledAppVersion = "InstalledAppVersion";

        public static string SelectedPrinterDevice = "SelectedPrinterDevice";
    }
}
