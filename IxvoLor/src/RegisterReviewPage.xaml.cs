/*
 * Runs the last review step of registration: the user toggles acceptance of the terms, then
 * registers by a path chosen from the runtime type of the registration controller. The same-day
 * ACH path creates a merchant and records the lead. The 2FA path records the lead, validates the
 * bank data and moves to the controller's next page. The simple path only records the lead. The
 * same-day and simple paths finish through EndRegistration, and size changes rearrange the grid
 * between portrait and landscape layouts.
 */
using System;
using System.Threading.Tasks;
using System.Windows.Input;

using Xamarin.Forms;
using Acr.UserDialogs;

namespace IxvoLor
{
    public partial class RegisterReviewPage : ContentPage
    {
        private bool _isPortrait;

        /// <summary>
        /// Flipped by AcceptTOSClick and checked by OnRegisterClicked; it raises no change
        /// notification, so visual feedback comes only through SelectedBackColor.
        /// </summary>
        public bool AcceptedLicense { get; set; }
        private Color _selectedBackColor = Color.White;
        /// <summary>
        /// Raises a change notification so views bound to it in the tos element repaint when
        /// acceptance toggles.
        /// </summary>
        public Color SelectedBackColor
        {
            get { return _selectedBackColor; }
            set
            {
                _selectedBackColor = value;
                OnPropertyChanged("SelectedBackColor");
            }
        }

        public bool IsPortrait
        {
            get { return _isPortrait; }
            set
            {
                _isPortrait = value;
                OnPropertyChanged("IsPortrait");
            }
        }

        /// <summary>
        /// Picks the terms text by whether the app runs on Clover; a null Initializer counts as not
        /// running on Clover.
        /// </summary>
        public string License
        {
            get { return TermsOfServices.GetTermsOfServices((App.Initializer?.IsRunningOnClover??false)); }
        }

        public ICommand AcceptTOSClick { get; protected set; }
        public ICommand RegisterClick { get; protected set; }

        public string CustomerServiceInfo => "Customer Service: " + AlrirenNumbers.CustomerServiceActivation;

        public RegisterReviewPage()
        {
            InitializeComponent();

            // The dictionary is replaced after InitializeComponent, and the font sizes come from
            // the platform IFontSize service.
            Resources = new ResourceDictionary();
            Resources.Add("MediumFontSize", DependencyService.Get<IFontSize>().GetMediumSize());
            Resources.Add("PlusFontSize", DependencyService.Get<IFontSize>().GetPlusSize());
            Resources.Add("MessageFontSize", DependencyService.Get<IFontSize>().GetSmallSize());
            Resources.Add("SubtitleFontSize", DependencyService.Get<IFontSize>().GetLargeSize());

            // The simple path never uses billing data (RegisterLead sends only account info), so
            // the bank section is hidden.
            if(App.Initializer.GetRegistrationController is RegistrationSimple)
            {
                this.bankInfo.IsVisible = false;
            }

            // The string parameter is ignored; each tap inverts acceptance and switches between
            // the highlight colour and white.
            AcceptTOSClick = new Command<string>(value =>
            {
                AcceptedLicense = !AcceptedLicense;
                if (AcceptedLicense)
                {
                    SelectedBackColor = Color.FromHex("F3FFBD");
                }
                else
                {
                    SelectedBackColor = Color.White;
                }
            });

            RegisterClick = new Command<string>(value =>
            {
                OnRegisterClicked(this, null);
            });

            // The page binds to the controller, while tos is rebound to this page below, so the
            // terms, toggle and colour bindings inside tos resolve against the page.
            this.BindingContext = App.Initializer.GetRegistrationController;
            promoCode.Text = App.Initializer.GetRegistrationController.AccountInfo.PromoCodeText();

            App.Initializer.MainNavigation.PushTimeout(this);
            tos.BindingContext = this;
        }

        protected override void OnAppearing()
        {
            base.OnAppearing();
            // Runs on every appearance, including a return from another page, so the controller's
            // step is reset to Review each time.
            App.Initializer.GetRegistrationController.ActualStep = Steps.Review;
		}

        /// <summary>
        /// Without acceptance only an alert is shown. Otherwise the first matching controller type
        /// wins. A controller of any other type leaves the tap without effect.
        /// </summary>
        protected async void OnRegisterClicked(object sender, EventArgs args)
        {
            if (!AcceptedLicense)
            {
               await UserDialogs.Instance.AlertAsync("You have to accept Terms and Conditions before continue.", "Terms of Services", "Ok");
               return;
            }
            else
            {
                if(App.Initializer.GetRegistrationController is RegistrationCloverAchSameDay)
                {
                    await RegisterCloverSameDay();
                    return;
                }
                if(App.Initializer.GetRegistrationController is RegistrationCloverAch2FA)
                {
                    await RegisterClover2FA();
                    return;
                }
                if(App.Initializer.GetRegistrationController is RegistrationSimple)
                {
                    await RegisterLead();
                    return;
                }
            }
        }

        public async Task RegisterCloverSameDay()
        {
            try
            {
                // Disposing the spinner at the end of this block closes it before EndRegistration
                // shows its alert.
                using (var loading = UserDialogs.Instance.Loading("Registering account...", null, null, true, null))
                {
                    RegisterTerminal regTerminal = new RegisterTerminal();
                    var accountInfo = App.Initializer.GetRegistrationController.AccountInfo;
                    var billingInfo = App.Initializer.GetRegistrationController.BillingInfo;

                    loading.Title = "Creating Account";
                    // The result is the new merchant id, and zero marks failure.
                    var result = await regTerminal.CreateMerchantACHV2(accountInfo, billingInfo);
                    if(result == 0)
                    {
                        // Even after a failed merchant creation the lead is still recorded with
                        // stage New; if that call also fails, a second line is added to the
                        // message.
                        accountInfo.SalesStage = "New";
                        string errorMessage = "There was an error creating the account. \n";
                        var success = await regTerminal.RegisterLeadInfoV2(accountInfo);
                        if(!success)
                        {
                            errorMessage += "There was an error adding you as lead please contact us at " + AlrirenNumbers.CustomerServiceActivation  + ". \n";
                        }
                        // Hidden by hand because the alert is awaited inside the using block,
                        // before disposal would close the spinner.
                        loading.Hide();
                        await UserDialogs.Instance.AlertAsync(errorMessage,"Web Api Error !");
                        return;
                    }
                    // The id and the Approved stage are stored, but the result of this second lead
                    // call is ignored, so the flow goes on even if it fails.
                    accountInfo.MerchantId = result;
                    accountInfo.SalesStage = "Approved";
                    await regTerminal.RegisterLeadInfoV2(accountInfo);
                }
                
                // Sits inside the try, so an exception from EndRegistration or the updaters also
                // ends in the connection alert below.
                await EndRegistration("Your terminal was successfully registered.\nAfter 15 minutes you can start selling our products because we are finished setting up your account. Contact us for any questions at " + AlrirenNumbers.CustomerServiceHelp + ".");

            }
            catch (Exception)
            {
                await UserDialogs.Instance.AlertAsync("There was an error creating the account !\nPlease check if you are connected to the internet.", "Error !");
            }
        }

        public async Task RegisterClover2FA()
        {
            // Here the using wraps the try, so the spinner stays up while the page is swapped and
            // the state is saved, and the catch must hide it itself.
            using (var loading = UserDialogs.Instance.Loading("Registering account...", null, null, true, null))
            {
                try
                {
                    RegisterTerminal regTerminal = new RegisterTerminal();
                    var accountInfo = App.Initializer.GetRegistrationController.AccountInfo;
                    var billingInfo = App.Initializer.GetRegistrationController.BillingInfo;

                    loading.Title = "Creating account.";
                    // The lead is recorded before the bank check, so invalid bank data leaves a
                    // lead already recorded.
                    var result = await regTerminal.RegisterLeadInfoV2(accountInfo);
                    if (!result)
                    {
                        loading.Hide();
                        await UserDialogs.Instance.AlertAsync("There was an error creating the account !\n", "Web Api Error !");
                        return;
                    }
                    var validation = await regTerminal.BankAccountValidation(billingInfo);
                    if (!validation)
                    {
                        loading.Hide();
                        await UserDialogs.Instance.AlertAsync("Review your bank information beacause it is not valid. \n", "Wrong Bank Information !");
                        return;
                    }

                    // Unlike EndRegistration, this neither sets IsRegistered nor clears
                    // navigation; the state is saved only after the page swap.
                    Application.Current.MainPage = App.Initializer.GetRegistrationController.GetNextStepPage();

                    App.Initializer.GetRegistrationController.SaveRegistrationState();
                }
                catch (Exception)
                {
                    loading.Hide();
                    await UserDialogs.Instance.AlertAsync("There was an error creating the account !\nPlease check if you are connected to the internet.", "Error !");
                }
            }
        }
        public async Task RegisterLead()
        {
            RegisterTerminal registerTerminal = new RegisterTerminal();
            // Stays false on an exception or a null account, so the finally block then shows the
            // failure alert.
            bool registered = false;

            try
            {
                using (var busy = UserDialogs.Instance.Loading("Registering terminal...", null, null, true, null))
                {
                    var accountInfo = App.Initializer.GetRegistrationController.AccountInfo;
                    // Returning here still runs the finally block, so a missing account shows the
                    // failure alert.
                    if (accountInfo == null)
                        return;
                    accountInfo.SalesStage = "New";
                    registered = await registerTerminal.RegisterLeadInfoV2(accountInfo);
                }
            }
            catch (Exception ex)
            {
                // An exception produces two alerts: this one with the exception message, then the
                // failure alert from finally.
                await UserDialogs.Instance.AlertAsync("There was an error creating the account !\nPlease check if you are connected to the internet.\nERROR: " + ex.Message, "Error");
            }
            finally
            {
                // Runs after the spinner is disposed, and success calls EndRegistration with
                // runUpdate false, so no updaters run on this path.
                if (!registered)
                {
                    await DisplayAlert("Error", "There was an error registering your terminal.\n\nPlease try again later.", "OK");
                }
                else
                    await EndRegistration("Your terminal was successfully registered.\nOne of our representatives will contact you to activate your account.", false);
            }
        }

        /// <summary>
        /// Waits for the user to dismiss the message, marks the app registered, clears the
        /// navigation stack and replaces the main page with the controller's next step. Updaters
        /// run last, and only when runUpdate is true.
        /// </summary>
        public async Task EndRegistration(string message, bool runUpdate = true)
        {
            await DisplayAlert("Successfully registered", message, "OK");
            App.Initializer.Preferences.Put(Preference.IsRegistered, true);
            App.Initializer.MainNavigation.Clear();
            Application.Current.MainPage = App.Initializer.GetRegistrationController.GetNextStepPage();
            if (runUpdate)
            {
                await App.Initializer.RunUpdaters(true);
            }
        }

        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);
            // A 600×1000 allocation counts as portrait, and a square one counts as landscape.
            IsPortrait = height > width;
            if (IsPortrait)
            {
                // Portrait stacks the content in one full-width column with rows split 60/40 and
                // puts tos in the lower row; the landscape branch collapses the second row instead
                // and puts tos in a right column at 40%.
                gridMainFrame.ColumnDefinitions[0].Width = new GridLength(100, GridUnitType.Star);
                gridMainFrame.ColumnDefinitions[1].Width = new GridLength(0, GridUnitType.Absolute);
                gridMainFrame.RowDefinitions[0].Height = new GridLength(60, GridUnitType.Star);
                gridMainFrame.RowDefinitions[1].Height = new GridLength(40, GridUnitType.Star);
                Grid.SetColumn(tos, 0);
                Grid.SetRow(tos, 1);
            }
            else
            {
                gridMainFrame.ColumnDefinitions[0].Width = new GridLength(60, GridUnitType.Star);
                gridMainFrame.ColumnDefinitions[1].Width = new GridLength(40, GridUnitType.Star);
                gridMainFrame.RowDefinitions[0].Height = new GridLength(100, GridUnitType.Star);
                gridMainFrame.RowDefinitions[1].Height = new GridLength(0, GridUnitType.Absolute);
                Grid.SetColumn(tos, 1);
                Grid.SetRow(tos, 0);
            }
        }
    }
}
