/*
 * Shows a product collection in a grid and sends a chosen item to the page that handles it by
 * replacing the main page. Products are routed by category, type, transaction type and carrier to
 * top-up, document payment, SIM activation or purchase detail pages. Groupers open either a nested
 * selection page for their group or a plans inquiry page. A collection with exactly one item is
 * selected automatically when the page appears, and each product in the collection is disposed
 * when the page disappears.
 */
using System;
using System.Linq;
using System.Runtime.CompilerServices;
using IxvoLor.Resx;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using XLabs;
using XLabs.Forms.Controls;

namespace IxvoLor
{
	public partial class ProductSelectPage : ContentPage
	{
		public ProductSelectPage (ProductsCollection product, string title = "")
		{
			InitializeComponent ();
			BindingContext = product;
			header.Title = title;
			App.Initializer.MainNavigation.PushTimeout (this);
		}
		void OnItemSelected (object sender, GridEventArgs<Object> e)
		{
			SelectItem (e.Value);
		}
		public void SelectItem (object item)
		{
			// An item that is neither a Product nor a ProductGrouper is ignored.
			if (item is Product) {
				Product product = item as Product;
                // Within category 250 only types 241 and 242 navigate, and any other type leaves
                // this page showing.
                if (product.CategoryId == 250)
                {
                    switch (product.TypeId)
                    {
                        case 241:
                            Application.Current.MainPage = new ReplenishPage(App.Initializer.Database, App.Initializer.TimeoutTimer, product);
                            break;
                        case 242:
                            Application.Current.MainPage = new PayDocumentPage(App.Initializer.Database, App.Initializer.TimeoutTimer, product);
                            break;
                    }
                }
                else
                {
                    if (product.TransactionType == "SIM_ACTIVATION")
                    {
                        // A carrier name other than the three listed causes no navigation.
                        switch (App.Initializer.Database.GetCarrierNameById(product.CarrierId))
                        {
                            case ("ATT"):
                                Application.Current.MainPage = new ActivationGeneralInfoATT(product);
                                break;
                            case ("BLACK WIRELESS"):
                            case ("MANGO WIRELESS"):
                                Application.Current.MainPage = new ActivationGeneralInfo(product);
                                break;
                        }
                    }
                    else
                    {
                        Application.Current.MainPage = new PurchaseDetailsPage(product);
                    } 
                }
			}
			if (item is ProductGrouper) {
				ProductGrouper productGrouper = item as ProductGrouper;
                // Without an inquiry id the grouper opens another selection page for its own
                // group, titled with its name or with an empty title.
                if (productGrouper.InquiryId == null)
                {
                    Application.Current.MainPage = new ProductSelectPage(new GroupedProducts(App.Initializer.Database, productGrouper.GrouperId), productGrouper.Name ?? "");
				} else {
					Application.Current.MainPage = new PlansInquiryPage (App.Initializer.Database, App.Initializer.TimeoutTimer);
				}
			}
		}
		protected override void OnDisappearing ()
		{
			base.OnDisappearing ();
			// Runs when the page leaves, including after a selection has replaced it, so the
			// products are disposed at that point.
			foreach (var item in (BindingContext as ProductsCollection).Products) {
				item.Dispose ();
			}
		}
		protected override void OnSizeAllocated (double width, double height)
		{
			base.OnSizeAllocated (width, height);
			bool orientation = height > width;
			if (orientation) {
				gridView.Orientation = XLabs.Forms.Controls.Orientation.Portrait;
			} else {
				gridView.Orientation = XLabs.Forms.Controls.Orientation.Lanscape;
			}
			RotationHelper.FixToolBar (orientation, rootLayout);
		}
		protected override void OnAppearing ()
		{
			if (BindingContext != null && BindingContext is ProductsCollection) {
				ProductsCollection products = BindingContext as ProductsCollection;
                if (products != null)
                {
                    // With exactly one item the user makes no choice: the timeout pushed in the
                    // constructor is popped and the item is selected as if tapped, which replaces
                    // this page.
                    if (products.Products?.Count() == 1)
                    {
                        App.Initializer.MainNavigation.PopTimeout();
                        SelectItem(products.Products.FirstOrDefault());
                    }
                }
			}
			base.OnAppearing ();
		}
	}
}
