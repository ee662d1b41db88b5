/*
 * Contact phone numbers as writable static strings; the terms-of-service text reads the sales
 * number when it is built.
 */
namespace IxvoLor
{
    public static class AlrirenNumbers
    {
        public static string CustomerServiceActivation = "1-800-555-0100";
        public static string CustomerServiceHelp = "1-800-555-0101";
        public static string CustomerServiceSales = "1-888-555-0102";
        public static string BillPaymentRegister = "305-555-0103";
    }
}
