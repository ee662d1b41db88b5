/*
 * Collects the amount the user saw debited, typed on an on-screen keypad as digits of cents, and
 * checks it against the ACH validation id. Each wrong answer costs one of the controller's
 * attempts, and the state is saved after each answer. A correct answer marks the app registered,
 * swaps the main page and runs updaters.
 */
using System;
using System.Windows.Input;
using Xamarin.Forms;
using Acr.UserDialogs;

namespace IxvoLor
{
    public partial class RegisterValidatePage : ContentPage
    {
        /// <summary>
        /// Holds the typed digits as whole cents: keys 1, 2, 5 give 125.
        /// </summary>
        public decimal DebitedAmount
        { get; set; }
        /// <summary>
        /// Despite its name this is a decimal in currency units (125 gives 1.25), formatted with
        /// {0:C} in the dialogs.
        /// </summary>
        public decimal DebitedAmountText
        { get { return DebitedAmount / 100M; } }

        public ICommand AddCharCommand { get; protected set; }
        public string CustomerServiceInfo => "Customer Service: " + AlrirenNumbers.CustomerServiceActivation;
        public ICommand DeleteCharCommand { get; protected set; }
        

        /// <summary>
        /// Read from the controller on each access, so decrementing it there and raising Attemps
        /// refreshes the bindings.
        /// </summary>
        public int Attemps { get { return App.Initializer.GetRegistrationController.ValidateBillingAttemps; } }
        public RegisterValidatePage()
        {
            InitializeComponent();
            Resources = new ResourceDictionary();
            Resources.Add("MediumFontSize", DependencyService.Get<IFontSize>().GetMediumSize());
            Resources.Add("PlusFontSize", DependencyService.Get<IFontSize>().GetPlusSize());
            Resources.Add("MessageFontSize", DependencyService.Get<IFontSize>().GetSmallSize());
            Resources.Add("SubtitleFontSize", DependencyService.Get<IFontSize>().GetLargeSize());

            CreateKeyboard();
            this.BindingContext = this;
            App.Initializer.MainNavigation.PushTimeout(this);
        }

        private void CreateKeyboard()
        {
            AddCharCommand = new Command<string>(value =>
            {
                // Ignores leading zeros while the amount is still zero.
                if (DebitedAmount == 0 && value == "0")
                    return;

                // Appends a digit by concatenating and reparsing: 12 and "5" give "125", then 125.
                // Each key also resets the inactivity timer.
                DebitedAmount = decimal.Parse(DebitedAmount + value);
                App.Initializer.TimeoutTimer.Reset();

                OnPropertyChanged("DebitedAmountText");
            });

            DeleteCharCommand = new Command<string>(value =>
            {
                // CLR or a single-digit amount resets to zero; otherwise the last digit is
                // dropped, so 125 becomes 12.
                if (value == "CLR" || DebitedAmount.ToString().Length <= 1)
                    DebitedAmount = 0;
                else if (DebitedAmount != 0)
                    DebitedAmount = decimal.Parse(DebitedAmount.ToString().Substring(0, DebitedAmount.ToString().Length - 1));

                OnPropertyChanged("DebitedAmountText");
                App.Initializer.TimeoutTimer.Reset();
            });


        }

        protected override void OnAppearing()
        {
            base.OnAppearing();
            App.Initializer.GetRegistrationController.ActualStep = Steps.ValidateBilling;
        }

        protected async void OnFinishRegisterClicked(object sender, EventArgs args)
        {
            if (Attemps == 0)
            {
                await UserDialogs.Instance.AlertAsync("You have not more attempts. Please call our customer service to finalize registration and starting to sale our products.", "No more attemps.");
                return;
            }

            // Chooses the word for the attempts left after this try: 3 attempts leave 2 and give
            // "attemps", while 2 or 1 give "attemp".
            string displayMessage = Attemps - 1 > 1 ? "attemps" : "attemp";

            var confirmResult = await UserDialogs.Instance.ConfirmAsync(string.Format("Are you sure we have debited {0:C} from you {1} account? After this only will left {2} {3} more.", DebitedAmountText, App.Initializer.GetRegistrationController.BillingInfo.AccountNumber, Attemps - 1, displayMessage), "Debited amount confirmation.");
            if (confirmResult)
            {
                RegisterTerminal regTerminal = new RegisterTerminal();
                bool validation = false;

                using (var loading = UserDialogs.Instance.Loading("Validating ...", null, null, true, null))
                {
                    try
                    {
                        int AchValidationId = App.Initializer.GetRegistrationController.AchValidationId;
                        // Converts cents to currency units before sending, so 125 is sent as 1.25.
                        validation = await regTerminal.ValidateAccountBillingInfo(AchValidationId, DebitedAmount / 100M);
                    }
                    catch (Exception)
                    {
                        // An exception returns before the attempt is decremented and before the
                        // state is saved.
                        loading.Hide();
                        await UserDialogs.Instance.AlertAsync("There was an error creating the account !\nPlease check if you are connected to the internet.", "Error !");
                        return;
                    }
                }

                if (validation)
                {
                    await UserDialogs.Instance.AlertAsync("You account has been created sucessfully. ", "Sucessfull Registration!");
                    // The page is swapped before IsRegistered is stored, and updaters run after
                    // both.
                    Application.Current.MainPage = App.Initializer.GetRegistrationController.GetNextStepPage();
                    App.Initializer.Preferences.Put(Preference.IsRegistered, true);

                   await App.Initializer.RunUpdaters(true);

                }
                else
                {
                    // A wrong amount consumes one attempt and raises Attemps so that bound views
                    // update.
                    App.Initializer.GetRegistrationController.ValidateBillingAttemps--;
                    OnPropertyChanged("Attemps");
                    await UserDialogs.Instance.AlertAsync(string.Format("We haven't debited {0:C} from you {1} account.", DebitedAmountText, App.Initializer.GetRegistrationController.BillingInfo.AccountNumber), "Wrong debited amount!");
                }

                // Reached after both a correct and a wrong answer, but not after an exception or a
                // cancelled confirmation.
                App.Initializer.GetRegistrationController.SaveRegistrationState();
            }
        }
    }
}
