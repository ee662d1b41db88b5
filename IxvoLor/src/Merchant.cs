/*
 * SQLite row of merchant terminal settings; the property initializers give each new instance its
 * starting values until stored or assigned values replace them.
 */
using System;
using SQLite;

namespace IxvoLor
{
	public class Merchant
	{
		[PrimaryKey, AutoIncrement]
		public int ID {
			get;
			set;
		}

		[NotNull]
		public int MerchantId {
			get;
			set;
		} = 834;

		[NotNull]
		public int TerminalId {
			get;
			set;
		} = 10076116;

        [NotNull]
        public string SerialNumber
        {
            get;
            set;
        } = string.Empty;

        [NotNull]
		public int CanExecuteSales {
			get;
			set;
		}

		/// <summary>
		/// DateTime.MinValue is the default until a real update time is assigned.
		/// </summary>
		[NotNull]
		public DateTime LastUpdate {
			get;
			set;
		} = DateTime.MinValue;

		public decimal Tax {
			get;
			set;
		} = 7;

		public decimal E911 {
			get;
			set;
		} = (decimal)0.4;

		public EAmountType E911AmountType
		{
			get;
			set;
		} = EAmountType.Fixed;
	}
}
