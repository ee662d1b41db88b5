// Stand-in for Mono.Android's Android.Graphics.Bitmap: an image of a size, its own Java object in the stand-in VM;
// a printer stand-in that gets one prints it as an [image WxH] mark.
using Android.Runtime;

namespace Android.Graphics
{
	[Register ("android/graphics/Bitmap", DoNotGenerateAcw = true)]
	public sealed partial class Bitmap : Java.Lang.Object
	{
		internal Bitmap (int width, int height, string source = null)
		{
			Width = width;
			Height = height;
			Source = source;
		}

		public int Width { get; }

		public int Height { get; }

		/// <summary>The file it was decoded from (what a screen shows of it); null for another.</summary>
		public string Source { get; }
	}
}
