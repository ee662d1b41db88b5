using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using Xamarin.Forms;

namespace IxvoLor
{
    /// <summary>
    /// The registration wizard behind App.Initializer.GetRegistrationController: the steps of one
    /// way to register, the step reached, and what the user has entered so far. The state is
    /// kept in the preferences (SaveRegistrationState), so a registration left halfway continues
    /// where it stopped.
    /// </summary>
    public abstract class RegistrationController : IRegistrationController<RegistrationStep>
    {
        private readonly List<RegistrationStep> _steps;

        protected RegistrationController(params RegistrationStep[] steps)
        {
            _steps = steps.ToList();
            ActualStep = _steps[0].Step;
        }

        public AccountInformation AccountInfo { get; set; }
        public AccountBillingInformation BillingInfo { get; set; }
        /// <summary>
        /// The id the bank validation gave, which the debited amount is checked against.
        /// </summary>
        public int AchValidationId { get; set; }
        /// <summary>
        /// Tries left to enter the debited amount.
        /// </summary>
        public int ValidateBillingAttemps { get; set; } = 3;
        public Steps ActualStep { get; set; }

        [JsonIgnore]
        public bool IsFirstStep => ActualIndex() == 0;
        [JsonIgnore]
        public bool IsLastStep => ActualIndex() == _steps.Count - 1;

        public RegistrationStep this[int i] => _steps[i];

        public int StepsCount()
        {
            return _steps.Count;
        }

        public List<RegistrationStep> StepsList()
        {
            return _steps;
        }

        public List<string> StepsTitlesList()
        {
            return _steps.Select(s => s.Title).ToList();
        }

        public bool IsActual(Steps step)
        {
            return ActualStep == step;
        }

        public ContentPage GetPage(Steps step)
        {
            return _steps.First(s => s.Step == step).Page();
        }

        public ContentPage GetActualStepPage()
        {
            return GetPage(ActualStep);
        }

        /// <summary>
        /// Moves to the next step and gives its page; after the last step the home page.
        /// </summary>
        public ContentPage GetNextStepPage()
        {
            if (IsLastStep)
            {
                return new HomePage();
            }
            ActualStep = _steps[ActualIndex() + 1].Step;
            return GetActualStepPage();
        }

        /// <summary>
        /// Moves to the step before and gives its page; before the first step the home page.
        /// </summary>
        public ContentPage GetBeforeStepPage()
        {
            if (IsFirstStep)
            {
                return new HomePage();
            }
            ActualStep = _steps[ActualIndex() - 1].Step;
            return GetActualStepPage();
        }

        /// <summary>
        /// The page of the step reached, with the data entered so far.
        /// </summary>
        public ContentPage ContinueRegistration()
        {
            return GetActualStepPage();
        }

        public void SaveRegistrationState()
        {
            App.Initializer.Preferences.Put(Preference.RegistrationController, JsonConvert.SerializeObject(this));
        }

        private int ActualIndex()
        {
            return _steps.FindIndex(s => s.Step == ActualStep);
        }
    }
}
