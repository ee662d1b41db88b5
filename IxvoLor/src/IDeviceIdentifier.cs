/*
 * Abstracts platform lookup of the device, application version and application identifier as
 * strings.
 */
namespace IxvoLor
{
    public interface IDeviceIdentifier
    {
        string GetDeviceIdentifier();
        string GetApplicationVersion();
        string GetApplicationIdentifier();
    }
}
