/*
 * Implements the shared package check on Android by asking the application context's package
 * manager whether a named package resolves.
 */
using Android.App;
using Android.Content.PM;
using Android.Content;
using PPM = IxvoLor;

namespace IxvoLor.Droid
{
	public class AppManager_Android : PPM.IAppManager
	{
		public Context Context { get { return Application.Context; } }

		public bool IsPackageInstalled(string packageName)
		{
			var found = false;
			var pm = this.Context.PackageManager;
			try
			{
				// Throws NameNotFoundException when the package is absent; the returned info is
				// not kept.
				pm.GetPackageInfo(packageName, PackageInfoFlags.Activities);
				found = true;
			}
			catch (PackageManager.NameNotFoundException) { found = false; }
			return found;
		}
	}
}
