/*
 * Platform hook to read the current culture and to set a new one.
 */
using System.Globalization;
namespace IxvoLor.Interfaces {
    public interface ILocalise
    {
        CultureInfo GetCurrentCultureInfo();
        void SetLocale(CultureInfo ci);
    }
}
