/*
 * SQLite row holding only an indexed product ID beside its own auto-increment key.
 */
using SQLite;

namespace IxvoLor
{
	public class LongDistance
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
	}
}
