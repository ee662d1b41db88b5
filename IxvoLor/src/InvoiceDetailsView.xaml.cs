/*
 * Loads the line items of one merchant invoice for a date range and shows them sorted by product
 * name. The view binds to itself, so the list in XAML reads InvoicesDetails. A load hides the
 * list, clears the labels and starts the spinner. It then either shows an error alert or fills the
 * list and labels, and stops the spinner at the end.
 */
using System;
using System.Collections 	.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Collections.Generic;

using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace IxvoLor
{
    public partial class InvoiceDetailsView : ContentView
    {
        public IEnumerable<MerchantInvoiceDetails> InvoicesDetails { get; set; } = new List<MerchantInvoiceDetails>();

        const string DateFormat = "MMMMM dd, yyyy";
       
        public InvoiceDetailsView()
        {
            InitializeComponent();

            // Binding to itself lets the XAML list bind to InvoicesDetails.
            BindingContext = this;
        }

        public async Task GetMerchantInvoiceDetails(MerchantInvoice mi, DateTime startDate, DateTime endDate)
        {
            // The state is reset first so old invoice data is not shown while the new request
            // runs.
            invoiceDetailsList.IsVisible = false;
            invoiceDetailsNo.Text = invoiceDetailsDate.Text = "";
            detailsLoading.IsRunning = true;

            MerchantBilling mp = new MerchantBilling();

            var invoiceResponse = await mp.GetMerchantInvoiceDetails(mi.InvoiceNumber, startDate, endDate);

            var response = invoiceResponse?.Data;

            // A null response also lands here, because a null Status is not 200, and the alert
            // then gets a null message.
            if (invoiceResponse?.Status != 200)
            {
                await WebServerError(invoiceResponse?.ErrorMessage);

            }
            else
            {

                // When there are no details, the list stays hidden and the labels stay empty, with
                // no alert.
                if (response?.Invoices?.FirstOrDefault()?.Details != null)
                {
                    InvoicesDetails = response.Invoices.FirstOrDefault().Details.OrderBy(i => i.ProductName);

                    // The property has a plain setter, so the bound list refreshes only because of
                    // this manual notification.
                    OnPropertyChanged("InvoicesDetails");

                    invoiceDetailsNo.Text = mi.InvoiceNumber.ToString();
                    invoiceDetailsDate.Text = mi.InvoiceDate.ToString(DateFormat);

                    invoiceDetailsList.IsVisible = true;
                }
            }

            // The spinner stops on both paths, and on the error path it was already stopped.
            detailsLoading.IsRunning = false;
        }

        public void InvoiceDetailsVisible(bool visible)
        {
            invoiceDetailsList.IsVisible = visible;
        }

        public async Task WebServerError(string error)
        {
            // The spinner is stopped before the alert is awaited, so it is not running behind the
            // dialog.
            detailsLoading.IsRunning = false;

            await Application.Current.MainPage.DisplayAlert("Web api error!", error, "Accept");
        }
    }
}
