/*
 * Drives the registration and language jobs on pages hosted by PageHost. Each test hooks handlers
 * that answer dialogs (UserDialogs.Opened and the MessagingCenter alert signal) and record their
 * titles in order, then runs page commands and checks those titles along with the shared
 * App.Initializer state. Each finally block removes the handlers and resets the registration
 * controller, preferences and language it touched. Without that reset, later tests would start
 * from a registered terminal, a different step or a Spanish UI.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Acr.UserDialogs;
using IxvoLor.Interfaces;
using IxvoLor.Tests.App;
using IxvoLor.Tests.Pages;
using Newtonsoft.Json.Linq;
using Xamarin.Forms;
using Xamarin.Forms.Internals;
using Xunit;

namespace IxvoLor.Tests.Jobs
{
    using App = IxvoLor.App;

    public class SetupJobsTests : PageTests
    {
        /// <summary>
        /// On a plain terminal: the review step refuses until the terms are accepted, then
        /// registers the account as a new lead on the web services and marks the terminal
        /// registered, back on the home page.
        /// </summary>
        [Fact]
        public void TheReviewRegistersTheTerminalAsALeadOnceTheTermsAreAccepted() => PageHost.Run(app =>
        {
            var alerts = new List<string>();
            // Only alerts are recorded and confirmed with Ok; dialogs of other kinds are neither
            // recorded nor answered.
            Action<Dialog> answer = d => { if (d.Kind == DialogKind.Alert) { alerts.Add(d.Title); d.Ok(); } };
            UserDialogs.Opened += answer;
            // Page alerts sent through MessagingCenter go into the same list and are answered
            // true, so the titles from both channels stay in the order they were shown.
            MessagingCenter.Subscribe<Page, AlertArguments>(this, Page.AlertSignalName, (page, args) => { alerts.Add(args.Title); args.SetResult(true); });
            var controller = App.Initializer.GetRegistrationController;
            try
            {
                controller.AccountInfo = new AccountInformation { BusinessName = "CORNER MARKET", Phone = "3055551234", Zip = "33101", ContactName = "ANA" };
                // With the step set to Review, ContinueRegistration is expected to return the
                // review page; the cast throws if it returns any other page.
                controller.ActualStep = Steps.Review;
                var review = (RegisterReviewPage)controller.ContinueRegistration();
                PageHost.Open(review);
                // The page's alerts show once a platform shows the page, as on the device.
                review.IsPlatformEnabled = true;

                // Registering before the terms are accepted must give exactly one alert, titled
                // Terms of Services, and leave the terminal unregistered.
                review.RegisterClick.Execute(null);
                PageHost.Settle();
                Assert.Equal(new[] { "Terms of Services" }, alerts);
                Assert.False(App.Initializer.IsRegistered);

                review.AcceptTOSClick.Execute(null);
                review.RegisterClick.Execute(null);
                // Registration finishes after Execute returns, so the test waits for a second
                // alert before checking the result.
                PageHost.RunUntil(() => alerts.Count > 1);
                PageHost.Settle();

                Assert.Equal("Successfully registered", alerts.Last());
                Assert.True(App.Initializer.IsRegistered);
                Assert.IsType<HomePage>(Application.Current.MainPage);
                // The new lead is read as the last entry of the Leads array in the server's state
                // file.
                var lead = JObject.Parse(File.ReadAllText(Path.Combine(AppHostFixture.DataFolder, "server", "state.json")))["Leads"].Last;
                Assert.Equal(("CORNER MARKET", "33101", "New", "com.ellafen.prepaidmini"),
                    ((string)lead["BusinessName"], (string)lead["Zip"], (string)lead["SalesStage"], (string)lead["AppRegistrationOrigin"]));
            }
            finally
            {
                // The handlers come off first so they cannot answer dialogs raised by other tests;
                // then the controller and preferences return to an unregistered terminal at the
                // Account step.
                UserDialogs.Opened -= answer;
                MessagingCenter.Unsubscribe<Page, AlertArguments>(this, Page.AlertSignalName);
                controller.AccountInfo = null;
                controller.ActualStep = Steps.Account;
                App.Initializer.Preferences.Put(Preference.IsRegistered, false);
                App.Initializer.Preferences.Put(Preference.RegistrationController, null);
            }
        });

        /// <summary>
        /// The last step of the two-step bank check: a debited amount the bank check did not
        /// take costs one of the tries, and with none left the page refuses before asking.
        /// </summary>
        [Fact]
        public void AWrongDebitedAmountCostsATryAndNoTriesLeftStopsTheValidation() => PageHost.Run(app =>
        {
            var dialogs = new List<string>();
            // Every dialog except Loading is recorded and confirmed, so the confirmation prompt is
            // counted too.
            Action<Dialog> answer = d => { if (d.Kind != DialogKind.Loading) { dialogs.Add(d.Title); d.Ok(); } };
            UserDialogs.Opened += answer;
            var controller = App.Initializer.GetRegistrationController;
            try
            {
                controller.BillingInfo = new AccountBillingInformation { RoutingNumber = "011000015", AccountNumber = "123456789" };
                // With one try left, the wrong amount takes the count to zero, which the second
                // click then runs into.
                controller.ValidateBillingAttemps = 1;
                var page = new RegisterValidatePage();
                PageHost.Open(page);
                var finish = page.Descendants().OfType<Button>().Single(b => b.Text == "Finish Registration");

                // The debited amount typed is 5, which the test expects the bank check not to have
                // taken.
                page.AddCharCommand.Execute("5");
                ((IButtonController)finish).SendClicked();
                // The two dialogs expected are the amount confirmation and then the wrong-amount
                // message.
                PageHost.RunUntil(() => dialogs.Count == 2);
                PageHost.Settle();
                Assert.Equal(new[] { "Debited amount confirmation.", "Wrong debited amount!" }, dialogs);
                Assert.Equal(0, page.Attemps);
                Assert.False(App.Initializer.IsRegistered);

                ((IButtonController)finish).SendClicked();
                PageHost.Settle();
                // With no tries left, only one more dialog appears and no confirmation comes
                // before it, which gives a total of three.
                Assert.Equal("No more attemps.", dialogs.Last());
                Assert.Equal(3, dialogs.Count);
            }
            finally
            {
                UserDialogs.Opened -= answer;
                controller.BillingInfo = null;
                // Three is the try count restored for later tests.
                controller.ValidateBillingAttemps = 3;
                controller.ActualStep = Steps.Account;
                App.Initializer.Preferences.Put(Preference.RegistrationController, null);
            }
        });

        /// <summary>
        /// The home page's language button rebuilds it in Spanish, and the other one back in
        /// English.
        /// </summary>
        [Fact]
        public void TheHomePageSwitchesBetweenEnglishAndSpanish() => PageHost.Run(app =>
        {
            try
            {
                PageHost.Open(new HomePage());
                ((IButtonController)((HomePage)Application.Current.MainPage).FindByName<Button>("SpanishUI1")).SendClicked();
                var spanish = PageHost.Open(Application.Current.MainPage);

                Assert.Equal("es-US", App.Initializer.UIlanguage);
                Assert.Contains("Buscar", spanish);
                // Each language shows a button only for the other language, so the Spanish page
                // has English and no Español.
                Assert.Contains("English", spanish);
                Assert.DoesNotContain("Español", spanish);

                ((IButtonController)((HomePage)Application.Current.MainPage).FindByName<Button>("EnglishUI1")).SendClicked();
                var english = PageHost.Open(Application.Current.MainPage);

                Assert.Equal("en-US", App.Initializer.UIlanguage);
                Assert.Contains("Search", english);
                Assert.Contains("Español", english);
            }
            finally
            {
                // Locale and UI language go back to en-US even if an assertion failed, so later
                // tests render in English.
                DependencyService.Get<ILocalise>().SetLocale(new System.Globalization.CultureInfo("en-US"));
                App.Initializer.UIlanguage = "en-US";
            }
        });
    }
}
