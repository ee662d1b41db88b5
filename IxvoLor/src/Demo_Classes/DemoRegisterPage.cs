/*
 * Simulates the registration steps with two-second delays and fixed results. RegisterBillingInfo
 * stores a demo ACH validation id on the registration controller. ValidateAccountBilling later
 * compares the entered id with that stored id and the entered amount with a minute-based amount.
 */
using System.Threading.Tasks;

namespace IxvoLor.Demo_Classes
{
    public static class DemoRegisterPage
    {
        public static async Task<bool> RegisterLead()
        {
            await Task.Delay(2000);
            return true;
        }

        public static async Task<bool> RegisterLeadInfo()
        {
            await Task.Delay(2000);
            return true;
        }

        public static async Task<int> CreateMerchant()
        {
            await Task.Delay(2000);
            return 98473;
        }

        public static async Task<bool> RegisterBillingInfo()
        {
            await Task.Delay(2000);
            // The id is saved here, so this must run before ValidateAccountBilling for the id
            // check to pass.
            App.Initializer.GetRegistrationController.AchValidationId = AchDemoId();
            App.Initializer.GetRegistrationController.SaveRegistrationState();
            return true;
        }

        public static async Task<bool> ValidateAccountBilling(int transactionId, decimal debitedAmount)
        {
            await Task.Delay(2000);
            var validationId = App.Initializer.GetRegistrationController.AchValidationId;
            var amount = DebitedAmount();
            return (transactionId == validationId) && (debitedAmount == amount);
        }

        public static int AchDemoId()
        {
            return 109892;
        }

        public static decimal DebitedAmount()
        {
            // Divides the current minute by 100: minute 37 gives 0.37 and minute 0 gives 0.00.
            // ValidateAccountBilling reads it after its own delay, so only an amount for that same
            // minute matches.
            return System.DateTime.Now.Minute / 100M;
        }

        public static async Task<bool> BankAccountValidation()
        {
            await Task.Delay(2000);
            return true;
        }
    }
}
