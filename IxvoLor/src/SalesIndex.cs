/*
 * SQLite row linking an indexed sales position to a product's ID, code and name.
 */
using System;
using SQLite;

namespace IxvoLor
{
	public class SalesIndex
	{
		[PrimaryKey, AutoIncrement]
		public int ID {
			get;
			set;
		}

		[Indexed]
		public int Index {
			get;
			set;
		}

		public string ProductName {
			get;
			set;
		}

		public string ProductCode {
			get;
			set;
		}

		public int ProductId {
			get;
			set;
		}
	}
}
