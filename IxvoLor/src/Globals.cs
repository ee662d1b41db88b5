/*
 * Defines two groups of string constants: display labels for search categories, and numeric codes
 * kept as strings.
 */
using IxvoLor;

namespace IxvoLor
{
    public static class GeneralSearchCategories
    {
        public const string Pinless = "Pinless Cards";
        public const string Pin = "Pin Cards";
        public const string InternationalTopUp = "International TopUp";
        public const string DomesticTopUp = "Wireless TopUp";
        public const string Tolls = "Tolls";
        public const string Bills = "Bills";
        public const string Others = "Others";
    }

    public static class ExtraDetail
    {
        /// <summary>
        /// These are strings, so "51" does not equal the number 51 or the string "051".
        /// </summary>
        public const string Nauta = "51";
        public const string Cuballama = "53";
        public const string CuballamaNauta = "54";
        public const string Account_Inquiry = "56";
        public const string AccountPinRequired = "57";
    }
}
