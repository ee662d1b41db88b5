namespace IxvoLor
{
    /// <summary>
    /// Registers the terminal as a lead only: the account data, then the review with the terms.
    /// </summary>
    public class RegistrationSimple : RegistrationController
    {
        public RegistrationSimple()
            : base(new RegistrationStep(Steps.Account, "Account"),
                   new RegistrationStep(Steps.Review, "Review"))
        {
        }
    }
}
