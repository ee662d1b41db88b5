/*
 * Uppercase product keys for intents. AllProducts carries the value ALL, and the app update and
 * version entries share this set with the product kinds.
 */
namespace IxvoLor
{
    public static class IntentProductType
    {
        public const string AllProducts = "ALL";
        public const string Domestic = "DOMESTIC";
        public const string International = "INTERNATIONAL";
        public const string Tolls = "TOLLS";
        public const string LongDistance = "LONGDISTANCE";
        public const string BillPayment = "BILLPAYMENT";
        public const string AppUpdate = "APPUPDATE";
        public const string AppVersion = "APPVERSION";
    }
}
