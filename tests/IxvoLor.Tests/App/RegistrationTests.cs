/*
 * Tests the registration controller that Initializer hands out, which depends on the device's
 * manufacturer. Build.Manufacturer is shared state read when a new Initializer builds its
 * controller. The tests that change it put "unknown" back in finally blocks. The tests cover which
 * controller and steps are chosen, which page each step leads to, and how a partly entered
 * registration is saved to preferences and restored by a later Initializer.
 */
using System;
using System.Linq;
using Android.OS;
using IxvoLor;
using Xunit;

namespace IxvoLor.Tests.App
{
    /// <summary>
    /// The registration wizard: the way to register the device chooses, its steps, and the
    /// state kept between them.
    /// </summary>
    [Collection(AppHostCollection.Name)]
    public class RegistrationTests
    {
        [Theory]
        [InlineData(false, typeof(RegistrationSimple), new[] { Steps.Account, Steps.Review })]
        [InlineData(true, typeof(RegistrationCloverAchSameDay), new[] { Steps.Account, Steps.Ach, Steps.Review })]
        public void TheRegisterDeviceCreatesTheMerchantOtherTerminalsRegisterALead(bool onRegister, Type expected, Steps[] steps)
        {
            // Only "Clover" selects the register's registration; any other manufacturer gets the
            // simple one.
            Build.Manufacturer = onRegister ? "Clover" : "unknown";
            try
            {
                var controller = new Initializer().GetRegistrationController;

                Assert.IsType(expected, controller);
                // The register's controller adds the Ach step between Account and Review.
                Assert.Equal(steps, controller.StepsList().Select(s => s.Step));
            }
            finally
            {
                Build.Manufacturer = "unknown";
            }
        }

        [Fact]
        public void TheStepsLeadFromTheFirstPageToTheHomePage()
        {
            var controller = IxvoLor.App.Initializer.GetRegistrationController;
            controller.AccountInfo = new AccountInformation { BusinessName = "CORNER MARKET" };
            controller.ActualStep = Steps.Account;

            // With the simple flow, Account continues to RegisterPage, Review comes next and is
            // the last step, and the step after it is the home page.
            Assert.IsType<RegisterPage>(controller.ContinueRegistration());
            Assert.IsType<RegisterReviewPage>(controller.GetNextStepPage());
            Assert.True(controller.IsLastStep);
            Assert.IsType<HomePage>(controller.GetNextStepPage());
        }

        [Fact]
        public void ARegistrationLeftHalfwayContinuesWhereItStoppedWithWhatWasEntered()
        {
            var preferences = IxvoLor.App.Initializer.Preferences;
            Build.Manufacturer = "Clover";
            try
            {
                var controller = new Initializer().GetRegistrationController;
                controller.AccountInfo = new AccountInformation { BusinessName = "CORNER MARKET", Zip = "33101", PromoCode = 15 };
                controller.BillingInfo = new AccountBillingInformation { RoutingNumber = "021000021", AccountNumber = "123456789" };
                // Moves past Account to the Ach step before the state is saved.
                controller.GetNextStepPage();
                // Uses up one billing validation attempt before saving. The resumed controller
                // reports 2, so the count, which starts at 3 here, survives saving.
                controller.ValidateBillingAttemps--;
                controller.SaveRegistrationState();

                // A new Initializer builds its controller from the saved preferences, so this
                // object is rebuilt from them rather than shared with the first one.
                var resumed = new Initializer().GetRegistrationController;

                Assert.Equal(Steps.Ach, resumed.ActualStep);
                Assert.IsType<RegisterBillingPage>(resumed.ContinueRegistration());
                // PromoCode 15 comes back as the text "15".
                Assert.Equal("15", resumed.AccountInfo.PromoCodeText());
                Assert.Equal("123456789", resumed.BillingInfo.AccountNumber);
                Assert.Equal(2, resumed.ValidateBillingAttemps);
            }
            finally
            {
                Build.Manufacturer = "unknown";
                // Clearing the saved state keeps later tests from resuming this half-finished
                // registration.
                preferences.Put(Preference.RegistrationController, null);
            }
        }
    }
}
