/*
 * Reply to password validation; MerchantPassword treats only Status 200 as a valid password.
 */
namespace IxvoLor
{
    public class PasswordResponse
    {
        public string Data { get; set; }

        public int Count { get; set; }

        public int Status { get; set; }

        public string ErrorMessage { get; set; }
    }
}
