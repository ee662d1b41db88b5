// Stand-in for Mono.Android's Android.OS.Bundle, the saved state an activity gets.
using Android.Runtime;

namespace Android.OS
{
	[Register ("android/os/Bundle", DoNotGenerateAcw = true)]
	public sealed partial class Bundle : Java.Lang.Object
	{
	}
}
