using System;
using System.Collections.Generic;
using SQLite;

namespace IxvoLor
{
    /// <summary>
    /// Local row for one biller: its limits and the extra data it asks for. ShortName is the
    /// product code of the payment, CategoryId the ShortName of its category.
    /// </summary>
    public class BPBillerDetails
    {
        [PrimaryKey, AutoIncrement]
        public int ID { get; set; }
        [Indexed]
        public string ShortName { get; set; }
        public string LongName { get; set; }
        /// <summary>
        /// First letter (or group) the biller list is grouped under.
        /// </summary>
        public string NameSort { get; set; }
        [Indexed]
        public string CategoryId { get; set; }
        public decimal Fee { get; set; }
        public decimal MinAmount { get; set; }
        public decimal MaxAmount { get; set; }
        public int AccountNumberMinLength { get; set; }
        public int AccountNumberMaxLength { get; set; }
        public DateTime PostingDateTime { get; set; }
        public bool FormFlag { get; set; }
        public bool SenderNameRequired { get; set; }
        public decimal SenderNameAmountRequired { get; set; }
        public bool CustomerNameRequired { get; set; }
        public bool SenderAddressRequired { get; set; }
        public bool AddInfoLabel1Required { get; set; }
        public string AddInfoLabel1 { get; set; }
        public bool AddInfoLabel2Required { get; set; }
        public string AddInfoLabel2 { get; set; }
        public bool AltLookUpRequired { get; set; }
        public string AltLookUpLabel { get; set; }
        public string AltLookUpMinLength { get; set; }
        public string AltLookUpMaxLength { get; set; }

        /// <summary>
        /// Not stored: the links live in BPBillerPayment, and the list is filled from
        /// Database.GetPaymentOptionsForBiller (or comes with the biller from the server).
        /// </summary>
        [Ignore]
        public List<BPPaymentOptions> PaymentOptions { get; set; } = new List<BPPaymentOptions>();
    }
}
