// Stand-in for Mono.Android's Android.Content.Res.Resources and Android.Util.DisplayMetrics: the device's screen
// (Resources.System.DisplayMetrics), which every Context's Resources gives: a countertop register's 8-inch
// landscape screen, 1280x800 pixels at 1.5 pixels per dp (hdpi).
using Android.Runtime;
using Android.Util;

namespace Android.Util
{
	[Register ("android/util/DisplayMetrics", DoNotGenerateAcw = true)]
	public sealed partial class DisplayMetrics : Java.Lang.Object
	{
		public int WidthPixels { get; set; } = 1280;
		public int HeightPixels { get; set; } = 800;
		public float Density { get; set; } = 1.5f;
		public float ScaledDensity { get; set; } = 1.5f;
	}
}

namespace Android.Content.Res
{
	[Register ("android/content/res/Resources", DoNotGenerateAcw = true)]
	public sealed partial class Resources : Java.Lang.Object
	{
		public static Resources System { get; } = new Resources ();

		public DisplayMetrics DisplayMetrics { get; } = new DisplayMetrics ();
	}
}
