/*
 * Abstracts a platform check for whether a named package is installed.
 */
namespace IxvoLor
{
    public interface IAppManager
	{
		bool IsPackageInstalled(string packageName);
	}
}
