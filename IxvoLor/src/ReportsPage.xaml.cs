/*
 * Shows a sales report fetched from a remote service and lets the user email or print it. The
 * report-type buttons and the two date pickers set _reportType and ReportDates, and they also
 * rewrite DownloadButtonTitle. RequestReport then builds a ReportRequest from those values plus
 * the merchant, terminal and device identifiers, waits on RemoteCommand and puts the returned
 * ticket text into labelReport. Email and print both read labelReport.Text, so a report has to be
 * loaded first. OnSizeAllocated rebuilds both grids on every size change to switch between the
 * portrait and landscape layouts.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using System.Windows.Input;
using Xamarin.Forms;

namespace IxvoLor
{
    public partial class ReportsPage : ContentPage
    {
        private const string DateFormat = "MMMMM dd, yyyy";
        /// <summary>
        /// Sent as DateType: 0, 1 and 2 come from the today, week and month buttons, 3 from picking
        /// a start date (a single day), and 4 from the end-date button or picker (a range).
        /// </summary>
        private int _reportType = 0;
        private string _downloadButtonTitle;
        /// <summary>
        /// Copied into the Cashier field of every ReportRequest; SettingsPage passes an empty
        /// string when its CashierNumber is null.
        /// </summary>
        private string _cashierNumber;

        public ICommand AddCharCommand { get; protected set; }
        public ICommand DeleteCharCommand { get; protected set; }

        public string DownloadButtonTitle
        {
            get => _downloadButtonTitle;
            set
            {
                _downloadButtonTitle = value;
                OnPropertyChanged("DownloadButtonTitle");
            }
        }

        private bool _isActivityOn;
        public bool IsActivityOn
        {
            get => _isActivityOn;
            set
            {
                _isActivityOn = value;
                OnPropertyChanged("IsActivityOn");
            }
        }

        public List<string> ReportDates { get; set; }
        /// <summary>
        /// Evaluated on every read by asking the platform printer service about the OTHER printer
        /// type.
        /// </summary>
        public bool IsPrinterVisible => DependencyService.Get<IPrinter>().IsPrinterAvailable(EPrinterType.OTHER);
        public bool IsTextVisible => false;
        /// <summary>
        /// Email delivery is switched off while the DemoMode preference is set.
        /// </summary>
        public bool IsEmailEnabled => !App.Initializer.Preferences.Get<bool>(Preference.DemoMode);

        /// <summary>
        /// The report asked for is today's until another is chosen; both dates start at today.
        /// </summary>
        public ReportsPage(string cashierNumber)
        {
            InitializeComponent();
            CreateStyles();

            _cashierNumber = cashierNumber;
            // Index 0 is the start date and index 1 the end date, kept as formatted strings
            // because that is the form copied into StartDate and EndDate.
            ReportDates = new List<string> { DateTime.Now.ToString(DateFormat), DateTime.Now.ToString(DateFormat) };
            DownloadButtonTitle = "Get: " + ReportDates[0];

            BindingContext = this;
            App.Initializer.MainNavigation.PushTimeout(this);
        }

        protected void CreateStyles()
        {
            Style buttonStyle = new Style(typeof(Button))
            {
                Setters =
                {
                    new Setter { Property = Button.FontSizeProperty, Value = DependencyService.Get<IFontSize>().GetMediumSize()},
                    new Setter { Property = Button.TextColorProperty, Value = Color.Black},
                    new Setter { Property = Button.BorderColorProperty, Value = Color.FromHex("#d7d7d7") },
                    new Setter { Property = Button.BackgroundColorProperty, Value = Color.Transparent },
                    new Setter { Property = Button.BorderWidthProperty, Value = 1 },
                    new Setter { Property = Button.BorderRadiusProperty, Value = 1 },
                }
            };

            this.Resources = new ResourceDictionary();
            this.Resources.Add("ButtonStyle", buttonStyle);
        }

        /// <summary>
        /// Keeps the activity indicator on for the whole call and turns it off after success or
        /// failure. A non-200 status is turned into an exception, so server errors and connection
        /// failures reach the same alert. The returned 0 carries no information.
        /// </summary>
        protected async Task<int> RequestReport()
        {
            try
            {
                IsActivityOn = true;

                ReportRequest reportRequest = new ReportRequest()
                {
                    MerchantId = App.Initializer.Merchant.MerchantId,
                    TerminalId = App.Initializer.Merchant.TerminalId,
                    SerialNumber = App.Initializer.DeviceIdentifier,
                    DateType = _reportType,
                    Cashier = _cashierNumber,
                };

                // Only the date-based types attach dates. For type 3 both ends are the chosen
                // start day, so a single day is requested; types 0 to 2 send no dates at all.
                if (_reportType == 3)
                {
                    reportRequest.StartDate = ReportDates[0];
                    reportRequest.EndDate = ReportDates[0];
                }

                else if (_reportType == 4)
                {
                    reportRequest.StartDate = ReportDates[0];
                    reportRequest.EndDate = ReportDates[1];
                }

                RemoteCommand remoteCommand = new RemoteCommand(reportRequest);
                await remoteCommand.RequestRemoteReport();

                if (remoteCommand.OrderResponse.Status != 200)
                {
                    throw new Exception(remoteCommand.OrderResponse.ErrorMessage);
                }

                // The ticket uses ^ as its line separator, and each one becomes a newline so the
                // label shows one report line per row.
                labelReport.Text = remoteCommand.OrderResponse.Ticket.Replace("^", "\n");
            }
            catch (Exception exception)
            {
                await DisplayAlert("ERROR",
                    "There was an error downloading your report !\nPlease check if you are connected to the internet.\n\nERROR: " + exception.Message, "OK");
            }

            IsActivityOn = false;
            return 0;
        }

        private void OnStartDateButton(object sender, EventArgs args)
        {
            // Unfocusing an already focused picker first means the Focus call that follows starts
            // from an unfocused state.
            if (datePickerStart.IsFocused) datePickerStart.Unfocus();
            datePickerStart.Focus();
        }

        private void OnStartDateSelected(object sender, DateChangedEventArgs e)
        {
            // Picking a start date switches to a single-day report (type 3) and drops any range
            // chosen earlier, even if an end date was already set; the title then shows only that
            // day.
            ReportDates[0] = e.NewDate.ToString(DateFormat);
            OnPropertyChanged("ReportDates");
            DownloadButtonTitle = "Get: " + ReportDates[0];
            _reportType = 3;
        }

        private void OnEndDateButton(object sender, EventArgs args)
        {
            if (datePickerEnd.IsFocused) datePickerEnd.Unfocus();
            datePickerEnd.Focus();

            // If the user did not use the date selector the actual date will be the end date
            OnEndDateSelected(null, null);
        }

        private void OnEndDateSelected(object sender, DateChangedEventArgs e)
        {
            // A null sender marks the direct call from OnEndDateButton, where e is also null. In
            // that case e is never read, and the end date becomes today.
            if (sender == null)
            {
                ReportDates[1] = DateTime.Now.ToString(DateFormat);
            }
            else
            {
                ReportDates[1] = e.NewDate.ToString(DateFormat);
            }

            OnPropertyChanged("ReportDates");
            // For example, with start X and the end left at today, the title reads "Get: X - today
            // " with a trailing space, and type 4 sends both entries as the range.
            DownloadButtonTitle = "Get: " + ReportDates[0] + " - " + ReportDates[1] + " ";
            _reportType = 4;
        }

        private async void OnDownloadButton(object sender, EventArgs args)
        {
            await RequestReport();
        }

        private async void OnReportTypeButton(object sender, EventArgs args)
        {
            // The ClassId of the pressed button picks the period, and an unknown id falls back to
            // today's report. The request is sent at once rather than waiting for the download
            // button.
            switch ((sender as Button).ClassId)
            {
                case "today":
                    _reportType = 0;
                    break;
                case "week":
                    _reportType = 1;
                    break;
                case "month":
                    _reportType = 2;
                    break;
                default:
                    _reportType = 0;
                    break;
            }

            await RequestReport();
        }

        /// <summary>
        /// values is read as a list whose element at index 1 is the address string;
        /// OnDeliveryButton builds exactly that shape for the same-address path.
        /// </summary>
        private async Task SendEmail(object values)
        {
            // A new EmailSender object is instantiated for every report we have to send
            EmailSender emailSender = new EmailSender(); 
            // And assign the last email send to the one entered by the user
            App.Initializer.LastEmailEntered = (values as List<object>)[1] as string; 
            // The address is stored before sending, so it is offered again on the next email even
            // if this send fails.
            await emailSender.Send(App.Initializer.LastEmailEntered, "Sales Report", labelReport.Text);
            if (!emailSender.SuccessfullySent)
            {
                await DisplayAlert("Error", "There was an error while sending your email", "OK");
            }
        }

        private async void OnDeliveryButton(object sender, EventArgs args)
        {
            // Both delivery routes send labelReport.Text, so both are blocked until a report has
            // been loaded into it.
            if (labelReport.Text == null || labelReport.Text.Length == 0)
            {
                await DisplayAlert("Attention", "First you need to select the report type.", "OK");
                return;
            }

            switch ((sender as Button).ClassId)
            {
                case "email":
                    
                    // When there is no previous address, or the user picks New Address, control
                    // falls through to the address entry page below.
                    if (App.Initializer.LastEmailEntered != "")
                    {
                        // We ask the user if he wants to use the last email address he entered to deliver the report or another one
                        bool answer = await DisplayAlert("Attention", "Do you want to send the report to the last address (" + App.Initializer.LastEmailEntered + ") used or a new one ?", "Same address", "New Address");
                        if(answer)
                        {
                            //Create a list with this object and the last email address and send the email
                            List<object> emailDetails = new List<object>();
                            // The page at index 0 only fills the slot; SendEmail reads the address
                            // from index 1.
                            emailDetails.Add(this);
                            emailDetails.Add(App.Initializer.LastEmailEntered);
                            await SendEmail(emailDetails);
                            return;
                        }
                    }

                    // The entry page is modal, and its command sends the email before popping the
                    // page, so the page stays open until sending finishes.
                    await Navigation.PushModalAsync(new AuthorizationPage("Enter Email Address", 0, false, false, false, "Authorization", KeyboardFace.Numeric)
                    {
                        DataEnteredCommand = new Command(async (values) =>
                        {
                            await SendEmail(values);
                            await Navigation.PopModalAsync();
                        }),
                    }, false);
                    break;

                case "print":

                    IPrinter printer = DependencyService.Get<IPrinter>();
                    // If the printer is not avaialble then return
                    if (!printer.IsPrinterAvailable(EPrinterType.OTHER)) return;

                    // The printer is opened and closed around each print, and the two line feeds
                    // add blank space after the report text.
                    printer.OpenPrinter(EPrinterType.OTHER);
                    printer.PrintString(labelReport.Text);
                    printer.PrintLF();
                    printer.PrintLF();
                    printer.ClosePrinter();
                    break;

                case "text":
                    // The text option has no action.
                    break;
            }
        }

        protected override void OnSizeAllocated(double width, double height)   
        {
            base.OnSizeAllocated(width, height);

            // This fix is for fixing the layout in landscape mode
            bool isPortrait = height > width;

            // Definitions are added below, so clearing them first stops rows and columns from
            // piling up each time the size changes, as on every rotation.
            gridMainFrame.ColumnDefinitions.Clear();
            gridMainFrame.RowDefinitions.Clear();
            gridFilterFrame.ColumnDefinitions.Clear();
            gridFilterFrame.RowDefinitions.Clear();

            // In portrait the report sits under the filters in a 40/60 row split, and the filter
            // grid places its two parts side by side with rangeSelector in the right column.
            if (isPortrait)
            {
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(100, GridUnitType.Star) });
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(40, GridUnitType.Star) });
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(60, GridUnitType.Star) });

                Grid.SetColumn(gridReportFrame, 0);
                Grid.SetRow(gridReportFrame, 1);

                gridFilterFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(100, GridUnitType.Star) });
                gridFilterFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(50, GridUnitType.Star) });
                gridFilterFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(50, GridUnitType.Star) });

                Grid.SetColumn(rangeSelector, 1);
                Grid.SetRow(rangeSelector, 0);
            }
            else
            {
                // In landscape the report sits to the right in a 40/60 column split, and the
                // filter grid stacks its parts with rangeSelector in the lower row.
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(100, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(40, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(60, GridUnitType.Star) });

                Grid.SetColumn(gridReportFrame, 1);
                Grid.SetRow(gridReportFrame, 0);

                gridFilterFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(50, GridUnitType.Star) });
                gridFilterFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(50, GridUnitType.Star) });
                gridFilterFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(100, GridUnitType.Star) });

                Grid.SetColumn(rangeSelector, 0);
                Grid.SetRow(rangeSelector, 1);
            }

            RotationHelper.FixToolBar(isPortrait, rootLayout);
        }
    }
}
