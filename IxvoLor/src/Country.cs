/*
 * SQLite and JSON country record whose Name is unique in the table; NameSort gives a one-letter
 * grouping key.
 */
using System;
using SQLite;
using Newtonsoft.Json;

namespace IxvoLor
{
	public class Country
	{
		[PrimaryKey, AutoIncrement]
		public int ID {
			get;
			set;
		}

		[Indexed(Unique = true)]
		public string Name {
			get;
			set;
		}

        public string NameSpanish {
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

		[JsonIgnore]
		[Ignore]
		public string NameSort {
			get {
				// A null, empty or whitespace Name groups under "?"; otherwise the first character
				// upper-cased is used, e.g. "peru" gives "P".
				if (string.IsNullOrWhiteSpace (Name) || Name.Length == 0)
					return "?";

				return Name [0].ToString ().ToUpper ();
			}
		}
	}
}
