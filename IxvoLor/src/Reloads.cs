/*
 * SQLite row of amount limits and denomination settings for one product, with value equality over
 * every field except ID.
 */
using System;
using SQLite;

namespace IxvoLor
{
	public class Reloads : IEquatable<Reloads> 
	{
		[PrimaryKey, AutoIncrement]
		public int ID {
			get;
			set;
		}

		[Indexed]
		public int ProductID {
			get;
			set;
		}

		public decimal MinAmount {
			get;
			set;
		}

		public decimal MaxAmount {
			get;
			set;
		}

		public string FixedDenominations {
			get;
			set;
		}

		public bool IsPinless {
			get;
			set;
		}

		public int IsInternational {
			get;
			set;
		}

		public bool Equals(Reloads o)
		{
			// ID is left out, so rows with different keys but identical settings compare equal.
			return ProductID == o.ProductID 
				&& MinAmount == o.MinAmount 
				&& MaxAmount == o.MaxAmount 
				&& FixedDenominations == o.FixedDenominations 
				&& IsPinless == o.IsPinless 
				&& IsInternational == o.IsInternational;
		}
	}
}
