/*
 * SQLite carrier row whose image path and caption both come from Name, through overrides of the
 * base class's image methods.
 */
using SQLite;

namespace IxvoLor
{
	public class Carrier : BaseClass
	{
        [PrimaryKey, AutoIncrement]
		public int ID
		{
			get;
			set;
		}

        [Indexed]
        public string Name
		{
			get;
			set;
        }

        public bool IsForeign
        {
            get;
            set;
        }

		public string ImagePath
		{
			// Recomputed from the current Name on every read.
			get{ return GetImagePath();}
		}

		public override string GetImagePath()
		{
			return ImagePathHelper.DownloadedImagePath(ImagePathHelper.CarrierImageName(Name));
		}

		public override string GetImageText()
		{
			return Name;
		}
	}
}
