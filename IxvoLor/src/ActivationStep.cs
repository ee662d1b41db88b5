namespace IxvoLor
{
    /// <summary>
    /// One step of the SIM activation header, as RegistrationStep is for registration.
    /// </summary>
    public class ActivationStep
    {
        public EActivationStep Step { get; set; }
        public string Title { get; set; }

        public ActivationStep(EActivationStep step, string title)
        {
            this.Step = step;
            this.Title = title;
        }
    }
}
