/*
 * Older product kinds with gaps in their values; ProductsInCountry is -1.
 */
namespace IxvoLor {
    public enum ProductType_Old
    {
        LongDistance = 0,
        Pinless = 5,
        DomesticTopup = 6,
        InternationalTopup = 7,
        ProductsInCountry = -1,
        SunPass = 9,
        DirectTv = 10
    }
}
