/*
 * Uppercase string constants for intent actions, used in place of literal text.
 */
namespace IxvoLor
{
    public static class IntentAction
    {
        public const string CloverTransaction = "CLOVER";
        public const string StartTransaction = "START";
        public const string ReleaseTransaction = "RELEASE";
    }
}
