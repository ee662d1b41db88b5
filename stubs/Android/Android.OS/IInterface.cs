// Stand-in for Mono.Android's Android.OS.IInterface and IBinder, the base of AIDL service interfaces.
using Android.Runtime;

namespace Android.OS
{
	[Register ("android/os/IInterface", DoNotGenerateAcw = true)]
	public interface IInterface : IJavaObject
	{
		IBinder AsBinder ();
	}

	[Register ("android/os/IBinder", DoNotGenerateAcw = true)]
	public interface IBinder : IJavaObject
	{
	}
}
