/*
 * JSON body posted to validate a merchant password, pairing it with the merchant serial number.
 */
namespace IxvoLor
{
    public class PasswordRequest
    {
        public string SerialNumber { get; set; }

        public string MerchantPassword { get; set; }
    }
}
