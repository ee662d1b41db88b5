/*
 * A page showing the details of one merchant invoice within a start and end date range. It builds
 * its label style and font resource in code and then starts loading the details into the
 * invoiceDetails control. On size changes it passes the orientation to RotationHelper to adjust
 * the toolbar in rootLayout.
 */
using System;
using Xamarin.Forms;

namespace IxvoLor
{
    public partial class MerchantInvoicesDetailsPortraitPage : ContentPage
    {
        public MerchantInvoicesDetailsPortraitPage(MerchantInvoice mi, DateTime startDate, DateTime endDate)
        {
            InitializeComponent();

            // This replaces any resources set before with the font size and label style registered
            // below.
            Resources = new ResourceDictionary();

            Resources.Add("MediumFontSize", DependencyService.Get<IFontSize>().GetMediumSize());

            //ESTILO DE LABELS
            var estiloLabels = new Style(typeof(Label))
            {
                Setters = {
                    new Setter { Property = Label.FontSizeProperty, Value = DependencyService.Get<IFontSize>().GetMediumSize() },
                    new Setter { Property = Label.TextColorProperty, Value = Color.Black },
                    new Setter { Property = Label.HorizontalOptionsProperty, Value =  LayoutOptions.Start },
                    new Setter { Property = Label.VerticalOptionsProperty, Value = LayoutOptions.Center }
                }
            };
            Resources.Add("labelFieldStyle", estiloLabels);

            this.BindingContext = this;

            if (mi != null)
            {
                // The load is queued on the main thread, so the constructor returns without
                // waiting. The details arrive after the page is built, and a null invoice skips
                // loading altogether.
                Device.BeginInvokeOnMainThread(async () =>
                {
                    await invoiceDetails.GetMerchantInvoiceDetails(mi, startDate, endDate);
                });
            }

            App.Initializer.MainNavigation.PushTimeout(this);
        }

        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);

            // Portrait means strictly taller than wide, so a square size counts as landscape.
            var isPortrait = height > width;
            RotationHelper.FixToolBar(isPortrait, rootLayout);
        }
    }
}
