// Stand-in for Mono.Android's Android.Content.Context and Intent: made in managed code, each is its own Java object
// in the stand-in VM, so a device stand-in that gets one as an argument gets this very object.
using Android.Runtime;

namespace Android.Content
{
	[Register ("android/content/Context", DoNotGenerateAcw = true)]
	public abstract partial class Context : Java.Lang.Object
	{
		protected Context ()
		{
		}

		public virtual Res.Resources Resources => Res.Resources.System;
	}

	[Register ("android/content/Intent", DoNotGenerateAcw = true)]
	public partial class Intent : Java.Lang.Object
	{
		public Intent ()
		{
		}
	}
}
