/*
 * Plain data object for one product. It carries pricing limits, country and dial data, display
 * text, and lists of denominations and bar codes. Two read-only properties flatten those lists
 * into pipe-joined strings.
 */
using System.Collections.Generic;

namespace IxvoLor
{
    public class ProductResponse
    {
        public string Code { get; set; }
        public string Name { get; set; }
        public int FeeType { get; set; }
        public decimal Fees { get; set; }
        public decimal MinAmount { get; set; }
        public decimal MaxAmount { get; set; }
        public string Country { get; set; } //The country this prepaid is valid for
        public string CarrierName { get; set; } //The carrier this prepaid is valid for (optional)
        public List<string> Denominations { get; set; } = new List<string>();
        public List<string> BarCodes { get; set; } = new List<string>();
        public string ImageDate { get; set; }
        public string ImageMD5 { get; set; }
        public bool AskPhoneNumber { get; set; }
        public string Disclaimer { get; set; }
        public string Instructions { get; set; }
        public string CountryCode { get; set; } //The country that this Prepaid is valid for.
        public string CountryCode3 { get; set; }
        public string DialCode { get; set; }
        public string ExtraDetails { get; set; }
        //Used if the product is a billpayment
        public string TransactionType { get; set; }
        /// <summary>
        /// Lets lists and pickers show the product code; this returns null while Code is unset.
        /// </summary>
        public override string ToString()
        {
            return Code;
        }

        /// <summary>
        /// Denominations of "10", "20" and "50" give "10|20|50", and an empty list gives "". If the
        /// list is set to null, string.Join throws.
        /// </summary>
        public string DenominationsList => string.Join("|", Denominations);
        public string BarCodesList => string.Join("|", BarCodes);
        public int GrouperId { get; set; }
        public string InquiryId { get; set; }
        public int TypeId { get; set; }
        public int CategoryId { get; set; }
    }
}
