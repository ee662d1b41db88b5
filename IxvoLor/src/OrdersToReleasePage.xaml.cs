/*
 * Shows a set of pending orders with their summed amount, fee and tax, and lets the user pay that
 * total in one manual payment. The constructor checks the list, resets the given timer, builds
 * font resources, computes the totals, registers the page with the navigation timeout and binds
 * the page to itself. PayForOrder starts the payment, and a true result sent to OnActivityResult
 * calls ExecuteOrders, which pops the timeout and hands the orders to PlaceOrderPage.
 * OnSizeAllocated sets grid proportions for the current orientation.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Xamarin.Forms;

namespace IxvoLor
{
    public partial class OrdersToReleasePage : ContentPage
    {
        public List<PendingOrder> OrdersToRelease { get; set; } = new List<PendingOrder>();

        public decimal Fee { get; set; }
        public decimal Tax { get; set; }
        public decimal TotalAmount { get; set; }
        public decimal Amount { get; set; }
        public decimal ENineOneOneTax { get; set; }

        /// <summary>
        /// Needs at least one order and throws otherwise; totals are summed over every order passed
        /// in.
        /// </summary>
        public OrdersToReleasePage(List<PendingOrder> ordersToRelease, ITimer timer)
        {
            InitializeComponent();
            if (ordersToRelease == null || ordersToRelease.Count == 0)
                throw new Exception("OrdersToRelease set must have al least one element.");
            OrdersToRelease = ordersToRelease;

            // The timer must be non-null. It is reset only after the order list has passed the
            // check.
            timer.Reset();

            // Styles

            Resources = new ResourceDictionary();
            // Field labels use the plus font size from the platform font service, the same value
            // stored under PlusFontSize.
            var labelFieldStyle = new Style(typeof(Label))
            {
                Setters = {
                        new Setter {
                            Property = Label.FontSizeProperty,
                            Value = DependencyService.Get<IFontSize>().GetPlusSize()
                        },
                        new Setter {
                            Property = Label.TextColorProperty,
                            Value = Color.Black
                        },
                        new Setter {
                            Property = Label.HorizontalOptionsProperty,
                            Value = LayoutOptions.Start
                        },
                        new Setter {
                            Property = Label.VerticalOptionsProperty,
                            Value = LayoutOptions.Center
                        },
                        }
            };


            // These keys go into the dictionary created just above; adding the same key twice
            // would throw.
            Resources.Add("labelFieldStyle", labelFieldStyle);
            Resources.Add("MediumFontSize", DependencyService.Get<IFontSize>().GetMediumSize());
            Resources.Add("SmallFontSize", DependencyService.Get<IFontSize>().GetSmallSize());
            Resources.Add("LargeFontSize", DependencyService.Get<IFontSize>().GetLargeSize());
            Resources.Add("PlusFontSize", DependencyService.Get<IFontSize>().GetPlusSize());

            // The totals are computed once here, so later changes to the orders do not update them
            // or the charged total.
            Amount   = ordersToRelease.Sum(x => x.Amount);
            Fee      = ordersToRelease.Sum(x => x.Fee);
            Tax      = ordersToRelease.Sum(x => x.Tax);
            // E911 tax is not included in this total. Example: amounts 10+5, fees 1+1 and taxes
            // 0.5+0.5 give 18.
            TotalAmount = Amount + Fee + Tax;

            // ExecuteOrders is the only place in this page that pops this timeout.
            App.Initializer.MainNavigation.PushTimeout(this);

            BindingContext = this;
        }

        void OnItemTapped(object sender, ItemTappedEventArgs e)
        {
            // A null argument is ignored before the sender is cast.
            if (e == null) return;

            // The selected item is read and then cleared, so the row does not stay highlighted.
            PendingOrder orderSelected = (PendingOrder)((ListView)sender).SelectedItem;

            ((ListView)sender).SelectedItem = null;
        }

        public void PayForOrder(object sender, EventArgs args)
        {
            // The terminal result comes back through OnActivityResult; only success places the
            // orders.
            DependencyService.Get<IIntentResults>().StartManualPay(TotalAmount);
        }

        public void ExecuteOrders()
        {
            // The timeout is popped before MainPage is replaced.
            App.Initializer.MainNavigation.PopTimeout();
            // Every paid order is passed to PlaceOrderPage, which releases them in turn.
            Application.Current.MainPage = new PlaceOrderPage(OrdersToRelease, null);
        }

        public void OnActivityResult(bool resultCode)
        {
            // A false result does nothing, so the page stays open with its timeout still pushed
            // and the user can pay again.
            if (resultCode)
            {
                ExecuteOrders();
            }
        }

        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);

            // Equal width and height count as landscape.
            bool isPortrait = height > width;

            if (isPortrait)
            {
                // Columns 0 and 2 are side margins of equal width around the content column; only
                // the proportions change with orientation.
                gridMainFrame.ColumnDefinitions[0].Width = gridMainFrame.ColumnDefinitions[2].Width = new GridLength(10, GridUnitType.Star);
                gridMainFrame.ColumnDefinitions[1].Width = new GridLength(80, GridUnitType.Star);
                // Row 4 grows from 10 stars in portrait to 15 stars in landscape.
                gridMainFrame.RowDefinitions[4].Height = new GridLength(10, GridUnitType.Star);
            }
            else
            {
                gridMainFrame.ColumnDefinitions[0].Width = gridMainFrame.ColumnDefinitions[2].Width = new GridLength(20, GridUnitType.Star);
                gridMainFrame.ColumnDefinitions[1].Width = new GridLength(60, GridUnitType.Star);
                gridMainFrame.RowDefinitions[4].Height = new GridLength(15, GridUnitType.Star);
            }

            // The toolbar is adjusted after the grid, using the same orientation flag.
            RotationHelper.FixToolBar(isPortrait, rootLayout);
        }
    }
}
