/*
 * Uppercase key names for intent extras, used in place of literal text.
 */
namespace IxvoLor
{
    public static class IntentModifier
    {
        public const string Command = "COMMAND";
        public const string Product = "PRODUCT";
        public const string TransactionId = "TRANSACTIONID";
    }
}
