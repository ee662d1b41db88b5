/*
 * Abstracts five platform font sizes, from extra large down to small, as integers.
 */
namespace IxvoLor
{
    public interface IFontSize
    {
        int GetExtraLargeSize();
        int GetLargeSize();
        int GetPlusSize();
        int GetMediumSize();
        int GetSmallSize();
    }
}
