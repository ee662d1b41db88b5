/*
 * Declares one compile-time string constant, copied into each referencing assembly when it is
 * built.
 */
namespace IxvoLor
{
    public static class CloverConstant
    {
        public const string PrepaidProductHeader = "#PPMini#";
    }
}
