// Stand-in for Mono.Android's Android.Content.Res.Resources and Android.Util.DisplayMetrics: the device's screen
// (Resources.System.DisplayMetrics), which every Context's Resources gives.
using Android.Runtime;
using Android.Util;

namespace Android.Util
{
	[Register ("android/util/DisplayMetrics", DoNotGenerateAcw = true)]
	public sealed partial class DisplayMetrics : Java.Lang.Object
	{
		public int WidthPixels { get; set; } = 1080;
		public int HeightPixels { get; set; } = 1920;
		public float Density { get; set; } = 2.0f;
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
