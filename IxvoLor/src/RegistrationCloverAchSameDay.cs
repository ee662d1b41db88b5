namespace IxvoLor
{
    /// <summary>
    /// Creates the merchant the same day on the register device: the account data, the bank
    /// account (ACH), then the review with the terms.
    /// </summary>
    public class RegistrationCloverAchSameDay : RegistrationController
    {
        public RegistrationCloverAchSameDay()
            : base(new RegistrationStep(Steps.Account, "Account"),
                   new RegistrationStep(Steps.Ach, "Bank Account"),
                   new RegistrationStep(Steps.Review, "Review"))
        {
        }
    }
}
