/*
 * Shows promotions in a web view and turns a touched promotion into a purchase. The touched
 * image's product code is looked up in the database off the UI thread. The main page then becomes
 * the purchase details for that product, or an error page if the code is not found. A
 * load-finished callback stops the busy indicator.
 */
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using System.Threading.Tasks;

namespace IxvoLor
{
    public partial class PromotionsPage : ContentPage
    {
        public PromotionsPage()
        {
            InitializeComponent();

            webView.RegisterAction((productCode) =>
            {
                // Posted to the main thread because the callback replaces MainPage and touches UI
                // controls.
                Device.BeginInvokeOnMainThread(async () =>
                {
                    DependencyService.Get<ILog>().Info($"Getting product for prommotion with id {productCode}", "#PPM Promotion clicked");
                    // The lookup runs on a worker task so the UI thread is not blocked while the
                    // database is read.
                    var product = await Task<Product>.Run(() => App.Initializer.Database.GetProductByCode(productCode));
                    if (product != null)
                    {
                        Application.Current.MainPage = new PurchaseDetailsPage(product);
                    }
                    else
                    {
                        DependencyService.Get<ILog>().Info($"This merchant has not the product with code: {productCode}.", "#PPM Invalid promotion");
                        Application.Current.MainPage = new ErrorPage("This promotion is not available on your portfolio.");
                    }
                });
            }, WebViewAction.TouchedImage);

            webView.RegisterAction((emptyData) =>
            {
                Device.BeginInvokeOnMainThread(() =>
                {
                    indicator.IsRunning = false;
                });
            }, WebViewAction.OnLoadFinished);

            App.Initializer.MainNavigation.PushTimeout(this);
        }

        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);

            // On rotation only the toolbar is adjusted; portrait means the height is greater than
            // the width.
            bool portrait = (height > width);
            RotationHelper.FixToolBar(portrait, rootLayout);
        }
    }
}
