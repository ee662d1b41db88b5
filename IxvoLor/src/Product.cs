/*
 * SQLite product row carrying pricing, country, carrier and display settings; both its image path
 * and its caption derive from Code.
 */
using System;
using System.Collections.Generic;
using SQLite;

namespace IxvoLor
{
	public class Product : BaseClass
	{
		[PrimaryKey, AutoIncrement]
		public int ID {
			get;
			set;
		}

		[Indexed(Order = 2)]
		public string Name {
			get;
			set;
		}

		/// <summary>
		/// The unique index rejects inserting a second row with the same Code.
		/// </summary>
		[Indexed(Order = 1, Unique = true)]
		public string Code {
			get;
			set;
		}

		public decimal Fee {
			get;
			set;
		}

		public int FeeType {
			get;
		    set;
		}

		public int CountryId {
			get;
			set;
		}

		public int CarrierId {
			get;
			set;
		}

		/// <summary>
		/// Denominations and barcodes are stored as single strings; the Barcodes list below is not
		/// stored and must be filled separately.
		/// </summary>
		public string DenominationsList {
			get;
			set;
		}

		public string BarcodesList {
			get;
			set;
		}

		public string ImageDate {
			get;
			set;
		}

		public bool AskPhoneNumber {
			get;
			set;
		}

		public ProductType_Old Type {
			get;
			set;
		}

		public string Disclaimer {
			get;
			set;
		}

		public string Instructions {
			get;
			set;
		}

		public string CountryCode {
			get;
			set;
		}

		public string CountryCode3 {
			get;
			set;
		}

		public string DialCode {
			get;
			set;
		}

        /// <summary>
        /// PhoneAmountView reads this value, where "51" and "54" select the email field and "56"
        /// hides the phone field.
        /// </summary>
        public string ExtraDetails
        {
            get;
            set;
        }

        public string TransactionType
        {
            get;
            set;
        }

        public int GrouperId
        {
            get;
            set;
        }

        public string InquiryId
        {
            get;
            set;
        }

        public int TypeId
        {
            get;
            set;
        }

        public int CategoryId
        {
            get;
            set;
        }

        [Indexed]
        public string DataHasIdentifier
        {
            get;
            set;
        }

		/// <summary>
		/// Ignore keeps this list out of the table, and it stays null until assigned.
		/// </summary>
		[Ignore]
		public List<double> Barcodes {
			get;
			set;
		}

		/// <summary>
		/// Recomputed from Code on each read, so changing Code changes the path.
		/// </summary>
		public string ImagePath
		{
			get{ return GetImagePath();}
		}

		public override string GetImagePath()
		{
			return ImagePathHelper.DownloadedImagePath(ImagePathHelper.ProductImageName(Code));
		}

		public override string GetImageText()
		{
			return Code;
		}
	}
}
