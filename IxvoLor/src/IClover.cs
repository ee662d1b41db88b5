/*
 * Abstracts two platform queries about the Clover environment.
 */
namespace IxvoLor
{
    public interface IClover
    {
        bool IsRunningClover();
        bool IsCloverStation();
    }
}
