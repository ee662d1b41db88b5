/*
 * Image folder and file names plus a flag count. ImagesSize keeps the width and height as enum
 * values, so cast to int before use.
 */
namespace IxvoLor {
	public static class ImagesConstant {
		public const string FlagsFolderName = "flags";
		public const int NumberOfFlags = 256;
		public const string ImagesFolderName = "IxvoLorImages";
		public const string ImageNotFoundName = "000000.png";
        public const string ImagePromotionsName = "PROMOTIONS.png";
	}

	public enum ImagesSize {
		Width = 240,
		Height = 148
	}
}
