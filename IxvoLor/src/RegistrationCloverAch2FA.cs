namespace IxvoLor
{
    /// <summary>
    /// Registers on the register device with the bank account checked in two steps: after the
    /// review, the user confirms the small amount debited from that account.
    /// </summary>
    public class RegistrationCloverAch2FA : RegistrationController
    {
        public RegistrationCloverAch2FA()
            : base(new RegistrationStep(Steps.Account, "Account"),
                   new RegistrationStep(Steps.Ach, "Bank Account"),
                   new RegistrationStep(Steps.Review, "Review"),
                   new RegistrationStep(Steps.ValidateBilling, "Validation"))
        {
        }
    }
}
