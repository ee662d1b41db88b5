/*
 * Shows the merchant invoices for a chosen date range, newest first, with their details either
 * beside the list in landscape or on a separate page in portrait. One shared date picker serves
 * both ends of the range. Tapping the From or To label records which end is being edited in
 * selectedDate and then focuses the picker. OnDateSelected writes that end, re-clamps the range
 * through UpdateDates, and reloads on the main thread, which the constructor also does once at
 * startup. OnSizeAllocated sets isPortrait, which GetMerchantInvoices and OnItemSelected read to
 * decide whether to pick the first invoice automatically and where to show its details.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IxvoLor.Resx;
using Xamarin.Forms;

namespace IxvoLor
{
    public partial class MerchantInvoicesPage : ContentPage
    {
        /// <summary>
        /// Used for both range labels in UpdateDates.
        /// </summary>
        const string DateFormat = "MMMMM dd, yyyy";
        public enum IntervalDates
        {
            Start,
            End
        }

        /// <summary>
        /// Null until a label is tapped; in that case OnDateSelected changes neither date but still
        /// reloads.
        /// </summary>
        IntervalDates? selectedDate;

        /// <summary>
        /// Replaced as a whole on each successful load, and OnPropertyChanged follows so bindings
        /// against this page refresh.
        /// </summary>
        public IEnumerable<MerchantInvoice> Invoices { get; set; } = new List<MerchantInvoice>();

        /// <summary>
        /// The default range runs from eight days ago to yesterday, inside the picker limits set in
        /// the constructor (three months back to yesterday).
        /// </summary>
        public DateTime StartDate { get; set; } = DateTime.Now.AddDays(-8);

        public DateTime EndDate { get; set; } = DateTime.Now.AddDays(-1);

        /// <summary>
        /// False until the first OnSizeAllocated call.
        /// </summary>
        bool isPortrait;
        
        public MerchantInvoicesPage()
        {
            InitializeComponent();

            // The platform font sizes and the label style are added after InitializeComponent into
            // a fresh dictionary that replaces any earlier Resources.
            Resources = new ResourceDictionary();
            Resources.Add("MediumFontSize", DependencyService.Get<IFontSize>().GetMediumSize());
            Resources.Add("SmallFontSize", DependencyService.Get<IFontSize>().GetSmallSize());
            Resources.Add("LargeFontSize", DependencyService.Get<IFontSize>().GetLargeSize());
            Resources.Add("PlusFontSize", DependencyService.Get<IFontSize>().GetPlusSize());

            var labelFieldStyle = new Style(typeof(Label))
            {
                Setters = {
                    new Setter
                    {
                        Property = Label.FontSizeProperty, 
                        Value = DependencyService.Get<IFontSize>().GetMediumSize()
                    },
                    new Setter
                    {
                        Property = Label.TextColorProperty,
                        Value = Color.Black
                    },
                    new Setter
                    {
                        Property = Label.HorizontalOptionsProperty,
                        Value = LayoutOptions.Start
                    },
                    new Setter
                    {
                        Property = Label.VerticalOptionsProperty,
                        Value = LayoutOptions.Center
                    }
                }
            };
            Resources.Add("labelFieldStyle", labelFieldStyle);

            // The labels are filled before the first load, and the picker limits are set before
            // its Date, so eight days back falls within the allowed three months.
            UpdateDates();
            datePicker.MaximumDate = DateTime.Now.AddDays(-1);
            datePicker.MinimumDate = DateTime.Now.AddMonths(-3);
            datePicker.Date = StartDate;

            this.BindingContext = this;

            //Get invoicesOnLoad
            Device.BeginInvokeOnMainThread(GetMerchantInvoices);
            
            App.Initializer.MainNavigation.PushTimeout(this);
        }

        void OnStartDateSelected(object sender, EventArgs e)
        {
            // selectedDate is set before the picker gets its date, because OnDateSelected uses it
            // to decide which end of the range the picked date updates.
            selectedDate = IntervalDates.Start;
            datePicker.Date = StartDate;
            FocusDatePicker();
        }

        void OnEndDateSelected(object sender, EventArgs e)
        {
            selectedDate = IntervalDates.End;
            datePicker.Date = EndDate;
            FocusDatePicker();
        }

        /// <summary>
        /// If the picker already has focus, it loses focus first, so the Focus call that follows is
        /// a fresh focus change.
        /// </summary>
        public void FocusDatePicker()
        {
            if (datePicker.IsFocused) 
            {
                datePicker.Unfocus();
            }
            datePicker.Focus();
        }

        /// <summary>
        /// Any pick with a non-null sender triggers a reload, even when neither end of the range
        /// was changed.
        /// </summary>
        void OnDateSelected(object sender, DateChangedEventArgs e)
        {
            if (sender != null)			
            { 
                switch (selectedDate)
                {
				case IntervalDates.Start:
					StartDate = e.NewDate;
                    UpdateDates();
                    break;
				case IntervalDates.End:
					EndDate = e.NewDate;
                    UpdateDates();
					break;
                default:
                    break;
                }

                //Loads invoices from selected dates
                Device.BeginInvokeOnMainThread(GetMerchantInvoices);
            }
        }

        /// <summary>
        /// Both pick cases move StartDate. If the end is on day 9 and a start on day 12 is picked,
        /// StartDate becomes day 9. If the start is on day 12 and an end on day 9 is picked,
        /// StartDate also becomes day 9, giving a one-day range.
        /// </summary>
        public void UpdateDates()
        {
            if(StartDate > EndDate) 
            {
                StartDate = EndDate;        
            }
            if(EndDate < StartDate) 
            {
                EndDate = StartDate;        
            }

            startDate.Text = AppResource.From + ": " + StartDate.ToString(DateFormat);
            endDate.Text = AppResource.To + ": " + EndDate.ToString(DateFormat);
        }

        public async void GetMerchantInvoices()
        {
            // The spinner is shown and the list hidden while loading; the spinner stops on every
            // path that doesn't throw, and the list shows again only with a loaded result.
            ivoicesLoading.IsRunning = true;
            invoicesList.IsVisible = false;

            // A new billing client is created for every load.
            var merchantBilling = new MerchantBilling();

            // Status and ErrorMessage are read through ?. so a null response reaches the error
            // branch.
            MerchantInvoicesResponse invoicesResponse = await merchantBilling.GetMerchantInvoices(StartDate, EndDate);
            var data = invoicesResponse?.Data;
            // A null response or any status other than 200 shows an alert, while a 200 with no
            // invoice list shows neither an alert nor the list.
            if (invoicesResponse?.Status != 200)
            {
                await WebServerError(invoicesResponse?.ErrorMessage);
            }
            else if (data?.Invoices != null)
            {
                // OrderByDescending is deferred, so the ordering runs again each time Invoices is
                // enumerated, for example by Count and First in SelectFirstInvoice.
                Invoices = data.Invoices.OrderByDescending(i => i.InvoiceDate);
                OnPropertyChanged("Invoices");
                // The details pane is cleared after each reload; in landscape the newest invoice
                // is then selected at once.
                invoiceDetails.InvoiceDetailsVisible(false);
                if (!isPortrait)
                    SelectFirstInvoice();
            }
            ivoicesLoading.IsRunning = false;
            invoicesList.IsVisible = invoicesResponse?.Status == 200 && data?.Invoices != null;
        }

        /// <summary>
        /// This runs both for list taps and from SelectFirstInvoice with null args, which is why it
        /// reads the list's SelectedItem and not args.
        /// </summary>
        public void OnItemSelected(object sender, SelectedItemChangedEventArgs args)
        {
            if(sender == null) return;

            if (invoicesList.SelectedItem != null)
            {
                var selectedInvoice = invoicesList.SelectedItem as MerchantInvoice;
                if (isPortrait)
                {
                    Application.Current.MainPage = new MerchantInvoicesDetailsPortraitPage(selectedInvoice, StartDate, EndDate);
                    // Clearing the selection raises this handler again, and that call returns
                    // early because SelectedItem is null.
                    invoicesList.SelectedItem = null;
                }
                else
                {
                    // In landscape the details load into the side pane and the list keeps its
                    // selection.
                    Device.BeginInvokeOnMainThread(async () =>
                    {
                        await invoiceDetails.GetMerchantInvoiceDetails(selectedInvoice, StartDate, EndDate);
                    });
                }
            }
        }

        /// <summary>
        /// The spinner is stopped here before the alert, and the list stays hidden.
        /// </summary>
        public async System.Threading.Tasks.Task WebServerError(string error)
        {
            ivoicesLoading.IsRunning = false;
            await Application.Current.MainPage.DisplayAlert("Web api error!", error, "Accept");
        }

        /// <summary>
        /// Portrait uses a single cell and hides the details pane. Landscape splits the width 35/65
        /// between the list and the details, and selects the first invoice.
        /// </summary>
        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);

            // A square size counts as landscape.
            isPortrait = height > width;
            gridMainFrame.ColumnDefinitions.Clear();
            gridMainFrame.RowDefinitions.Clear();
            if (isPortrait)
            {
                externalGrid.RowDefinitions[0].Height = new GridLength(10, GridUnitType.Star);
                externalGrid.RowDefinitions[1].Height = new GridLength(90, GridUnitType.Star);
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(100, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(100, GridUnitType.Star) });
                invoiceDetails.IsVisible = false;
                invoicesList.SelectedItem = null;
            }
            else
            {
                externalGrid.RowDefinitions[0].Height = new GridLength(15, GridUnitType.Star);
                externalGrid.RowDefinitions[1].Height = new GridLength(85, GridUnitType.Star);
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(100, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(35, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(65, GridUnitType.Star) });
                invoiceDetails.IsVisible = true;
                SelectFirstInvoice();
            }
            RotationHelper.FixToolBar(isPortrait, rootLayout);
        }

        private void SelectFirstInvoice()
        {
            // With an empty result nothing is selected; otherwise the newest invoice is selected
            // and its details are loaded through OnItemSelected.
            if (invoicesList != null && Invoices.Count() > 0)
            {
                invoicesList.SelectedItem = Invoices.First();
                OnItemSelected(invoicesList, null);
            }
        }
    }
}
