/*
 * Shows the terminal's merchant details and, for administrators only, the merchant's billing
 * figures, with a layout that changes with screen orientation. The constructor fills the fixed
 * labels from App.Initializer.Merchant and sets IsAdministrator. When IsAdministrator is true, it
 * queues GetMerchantBillingInfo on the main thread. That method fetches billing data and fills the
 * billing labels and the Ach and Postpaid flags, then stops the billing spinner. The page is its
 * own BindingContext, so XAML bindings read IsAdministrator, Ach and Postpaid from it, and
 * OnSizeAllocated rebuilds the grid whenever the size changes.
 */
using System;
using Splat;
using Xamarin.Forms;

namespace IxvoLor
{
    public partial class InformationPage : ContentPage 
	{
        public bool Postpaid { get; set; }

        public bool Ach { get; set; }

        public bool IsAdministrator { get; set; }

        public InformationPage(string cashierNumber)
        {
            InitializeComponent();
            // Assigning a new dictionary replaces the page resources rather than adding to them;
            // every size comes from the platform IFontSize service.
            Resources = new ResourceDictionary
            {
                { "LabelFontSize", DependencyService.Get<IFontSize>().GetMediumSize() },
                { "MessageFontSize", DependencyService.Get<IFontSize>().GetSmallSize()},
                { "SubtitleFontSize", DependencyService.Get<IFontSize>().GetLargeSize()},
                { "ButtonFontSize", DependencyService.Get<IFontSize>().GetPlusSize()}
            };
            tId.Text = App.Initializer.Merchant.TerminalId.ToString();
            mId.Text = App.Initializer.Merchant.MerchantId.ToString();
            sN.Text = App.Initializer.Merchant.SerialNumber;
            // "{0:F}" uses fixed-point with the culture's default decimal digits, so a tax of 8.25
            // shows as "8.25" under en-US.
            tax.Text = String.Format("{0:F}", App.Initializer.Merchant.Tax);
            // For example version 1.2.3 on a 720 by 1280 screen shows "1.2.3 (720/1280)".
            version.Text = string.Format("{0} ({1}/{2})", App.Initializer.VersionNumber, App.ScreenWidth, App.ScreenHeight);
            updatedOn.Text = App.Initializer.Merchant.LastUpdate.ToString();

            // Only a null cashier number means administrator; an empty string still counts as a
            // cashier.
            IsAdministrator = cashierNumber == null;

            // The auto-property raises no notification itself, so this call is made explicitly;
            // bindings pick up the value once BindingContext is set below.
            OnPropertyChanged("IsAdministrator");

            if (IsAdministrator)
            {
                // Posting to the main thread lets the constructor finish before the async load
                // starts and touches the labels.
                Device.BeginInvokeOnMainThread(GetMerchantBillingInfo);
            }

            App.Initializer.MainNavigation.PushTimeout(this);
            BindingContext = this;
        }

        /// <summary>
        /// Any result that is null or whose status is not 200 shows an alert, with a null message
        /// when the result itself is null. A status of 200 with null Data changes no label, but the
        /// spinner is stopped on every path.
        /// </summary>
        public async void GetMerchantBillingInfo()
        {
            var merchantBillingInfoService = new MerchantBilling();
            var merchantBillingInfo = await merchantBillingInfoService.GetMerchantBillingInfo();
            var data = merchantBillingInfo?.Data;

            if (merchantBillingInfo?.Status != 200)
            {
                await Application.Current.MainPage.DisplayAlert("Error",
                                                                merchantBillingInfo?.ErrorMessage,
                                                                "Accept");
            }
            else if (data != null)
            {
                // The "c" format follows the current culture, so 1234.5 shows as "$1,234.50" under
                // en-US.
                todaySales.Text = data.TodaySales.ToString("c");
                creditLimit.Text = data.CreditLimit.ToString("c");
                dailyLimit.Text = data.DailyLimit.ToString("c");
                currentBalance.Text = data.CurrentBalance.ToString("c");
                available.Text = data.Available.ToString("c");
                accountStatus.Text = data.Status.ToString();
                nextDayToPay.Text = data.DueDate.ToShortDateString();
                billingMessage.Text = data.AchMessage;

                billingMessage.IsVisible = true;
                billingDataLayout.IsVisible = true;

                // Ach and Postpaid are plain auto-properties, so each needs its own
                // OnPropertyChanged call for bindings to see the new value.
                Ach = data.PaymentType == MerchantPaymentType.Ach;
                OnPropertyChanged("Ach");

                Postpaid = data.BillingType == MerchantBillingType.Postpaid;
                OnPropertyChanged("Postpaid");

                // Only an Active status is shown green; every other status is red.
                accountStatus.TextColor = data.Status == MerchantStatus.Active ? Color.Green : Color.Red;
            }

            billingLoading.IsRunning = false;
        }

        public void InvoicesClicked(object sender, EventArgs args)
        {
            App.Initializer.MainNavigation.PushTimeout(this);
            Application.Current.MainPage = new MerchantInvoicesPage();
        }

        /// <summary>
        /// Portrait stacks three rows weighted 49:1:49 with the thin divider in the middle.
        /// Landscape uses three columns with the same weights.
        /// </summary>
        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);
            // A square size counts as landscape.
            var portrait = height > width;
            gridMainFrame.ColumnDefinitions.Clear();
            gridMainFrame.RowDefinitions.Clear();
            if (portrait)
            {
                gridMainFrame.RowDefinitions.Add(new RowDefinition
                {
                    Height = new GridLength(49, GridUnitType.Star)
                });
                gridMainFrame.RowDefinitions.Add(new RowDefinition
                {
                    Height = new GridLength(1, GridUnitType.Star)
                });
                gridMainFrame.RowDefinitions.Add(new RowDefinition
                {
                    Height = new GridLength(49, GridUnitType.Star)
                });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition
                {
                    Width = new GridLength(100, GridUnitType.Star)
                });

                divider.HeightRequest = 1;
                divider.WidthRequest = Int32.MaxValue;

                // Children are placed by index. With one column, child i goes to row i, so child 2
                // lands in row 2. The loop stops before the last child, and billingLoading is
                // placed explicitly after it.
                for (int i = 0; i < gridMainFrame.Children.Count - 1; i++)
                {
                    var child = gridMainFrame.Children[i];
                    Grid.SetColumn(child, i % gridMainFrame.ColumnDefinitions.Count);
                    Grid.SetRow(child, i / gridMainFrame.ColumnDefinitions.Count);
                }

                Grid.SetColumn(billingLoading, 0);
                Grid.SetRow(billingLoading, 2);
            }
            else
            {
                gridMainFrame.RowDefinitions.Add(new RowDefinition
                {
                    Height = new GridLength(100, GridUnitType.Star)
                });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition
                {
                    Width = new GridLength(49, GridUnitType.Star)
                });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition
                {
                    Width = new GridLength(1, GridUnitType.Star)
                });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition
                {
                    Width = new GridLength(49, GridUnitType.Star)
                });

                divider.HeightRequest = Int32.MaxValue;
                divider.WidthRequest = 1;

                // With three columns, child i gets column i % 3 and row i / 3, so the first three
                // children fill row 0.
                for (int i = 0; i < gridMainFrame.Children.Count - 1; i++)
                {

                    var child = gridMainFrame.Children[i];
                    Grid.SetColumn(child, i % gridMainFrame.ColumnDefinitions.Count);
                    Grid.SetRow(child, i / gridMainFrame.ColumnDefinitions.Count);
                }

                Grid.SetColumn(billingLoading, 2);
                Grid.SetRow(billingLoading, 0);
            }
            // Runs after the grid rebuild, using the same orientation flag.
            RotationHelper.FixToolBar(portrait, rootLayout);
        }
    }
}
