/*
 * Shows a confirmation screen for one prepaid product, SIM activation, toll or bill payment. It
 * then places the order remotely and, depending on how the device runs, releases it, hands it back
 * through intent results, or prints a pay-at-cashier receipt. The constructor reads the shared
 * App.Initializer state, computes fee, tax and AmountWithTax, and picks a path from the type of
 * sender; some senders skip confirmation and execute stored order numbers at once. OnClickedYes
 * leads to PlaceOrder, which stores LastOrderResponse, and the later execute, receipt and email
 * paths read that response, so they depend on a successful PlaceOrder first. ExecuteOrderNumber
 * and ExecuteRemoteOrder both send an ExecuteOrderRequest and turn the ticket's caret separators
 * into line breaks, while _placingOrder, exposed through IsPlacingOrder, marks a placement in
 * progress.
 */
using Android.Graphics;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using Com.Synelio.Epsonsdk;
using Com.Synelio.Starmicrosdk;
using Android.App;
using IxvoLor.Demo_Classes;
using IxvoLor.Resx;
using CustomExtensions;
using System.Globalization;
using Xamarin.Forms.Platform.Android;
using Acr.UserDialogs;
using Com.Synelio.Sunmisdk;

namespace IxvoLor
{
    public partial class PlaceOrderPage : ContentPage, IOrderPlacement
    {
        /// <summary>
        /// Set only in the constructor: _simOrderRequest when the sender is a SimActivationOrder,
        /// _orderRequest when a request is passed in. PlaceOrder checks _orderRequest first, so if
        /// both were set the product order would be placed.
        /// </summary>
        readonly SimActivationOrder _simOrderRequest = null;
        readonly AddOrderRequest _orderRequest = null;
        
        string _productName = "";
        /// <summary>
        /// These properties raise OnPropertyChanged because BindingContext is this page, so the
        /// XAML refreshes whenever the constructor or the order loops change them.
        /// </summary>
        public string ProductName { get { return _productName; } set { _productName = value; OnPropertyChanged("ProductName"); } }

        string _account = "";
        public string Account { get { return _account; } set { _account = value; OnPropertyChanged("Account"); } }

        bool _accountVisible = true;
        public bool AccountVisible { get { return _accountVisible; } set { _accountVisible = value; OnPropertyChanged("AccountVisible"); } }

        decimal _amountWithTax = 0.0M;
        public decimal AmountWithTax { get { return _amountWithTax; } set { _amountWithTax = value; OnPropertyChanged("AmountWithTax"); } }

        /// <summary>
        /// Assigned only when PlaceOrder gets Status 200 and null until then, so the Ticket and
        /// ReferenceId reads in OnClickedExecute, OnActivityResult and the receipt helpers need a
        /// successfully placed order first.
        /// </summary>
        public CommandResponse LastOrderResponse { get; private set; }

        /// <summary>
        /// True while PlaceOrder or the demo placement runs. OnClickedYes also clears it when its
        /// own path returns, which in the cashier-prompt case happens as soon as the modal is
        /// shown.
        /// </summary>
        bool _placingOrder;

        /// <summary>
        /// The constructor argument, kept so OnClickedNo, the pending-order loop and the demo
        /// placement can tell which flow opened the page.
        /// </summary>
        object _sender = null;

        /// <summary>
        /// EpsonPrinter and StarPrinter are used for the local pay-at-cashier receipt in
        /// PlaceOrder. SunmiPrinter prints the online-release receipt in ExecuteRemoteOrder when no
        /// IPrinter of type OTHER is available.
        /// </summary>
        EpsonPrinter _printer;
        StarPrinter _printerStar;
        readonly SunmiPrinter _printerSunmi;
        /// <summary>
        /// For the intents: "CLOVER" releases the prepaid items of the register's order, an int
        /// (RELEASE) releases the order with that id.
        /// </summary>
        public PlaceOrderPage(object sender) : this(sender, null)
        {
        }

        /// <summary>
        /// Copies merchant, terminal and device ids into the request, then derives fee and tax.
        /// Example: Amount 20, product Fee 3 with FeeType 0, merchant Tax 7 and ApplyTaxRate set
        /// give Fee 20 × 3 / 100 = 0.60, Tax 20 × 7 / 100 = 1.40 and AmountWithTax 22.00. With any
        /// FeeType other than 0, the Fee stays 3 as a flat amount and AmountWithTax is 24.40.
        /// </summary>
        public PlaceOrderPage(object sender, AddOrderRequest orderRequest)
        {
            // The printer objects are built before InitializeComponent, but only the SunmiPrinter
            // is connected here. The EpsonPrinter connects later in PlaceOrder, to the first
            // discovered target.
            _printer = new EpsonPrinter(Android.App.Application.Context);
            _printerStar = new StarPrinter(Android.App.Application.Context);
            _printerSunmi = new SunmiPrinter(IxvoLor.Droid.MainApplication.ActivityContext);
            _sender = sender;

            InitializeComponent();
            _printerSunmi.Connect();

            CreateStyles();

            // Binding to the page itself lets the XAML read ProductName, Account, AccountVisible
            // and AmountWithTax directly.
            BindingContext = this;

            if (orderRequest != null)
            {
                _orderRequest = orderRequest;
                _orderRequest.MerchantId = App.Initializer.Merchant.MerchantId.ToString();
                _orderRequest.TerminalId = App.Initializer.Merchant.TerminalId.ToString();
                _orderRequest.SerialNumber = App.Initializer.DeviceIdentifier;
                // Tax starts at zero and is recomputed below only when the product ID is positive
                // and ApplyTaxRate is set, so any tax passed in by the caller is replaced.
                _orderRequest.Tax = 0.0M;
                _orderRequest.AccountNumber = _orderRequest.AccountNumber?.Trim();
                _orderRequest.SystemType = Initializer.GetSystemType();

                // A non-empty InquiryReferenceNumber from an earlier plan inquiry is carried into
                // the request as PurchaseId, together with its zip code and phone. OnClickedYes
                // and OnClickedNo clear these shared fields so the next page does not pick them
                // up.
                if(App.Initializer.InquiryReferenceNumber != "")
                {
                    _orderRequest.PurchaseId = App.Initializer.InquiryReferenceNumber;
                    _orderRequest.ZipCode = App.Initializer.PlansZipCode;
                    _orderRequest.PhoneNumber = App.Initializer.PlansPhone;
                }

                // The product fee replaces the request's Fee only for a positive product ID.
                // Otherwise the request's own Fee is kept, and the percentage step below still
                // applies to it when FeeType is 0.
                if (App.Initializer.CurrentProduct.Product.ID > 0)
                    _orderRequest.Fee = App.Initializer.CurrentProduct.Product.Fee;

                if (App.Initializer.CurrentProduct.Product.FeeType == 0) // Fee applied by percentage
                    _orderRequest.Fee = _orderRequest.Amount * _orderRequest.Fee / 100;

                //
                // Sales Tax Calculation
                //

                if (App.Initializer.CurrentProduct.Product.ID > 0 && App.Initializer.ApplyTaxRate )
                    _orderRequest.Tax = _orderRequest.Amount * App.Initializer.Merchant.Tax / 100;

                AmountWithTax = _orderRequest.Amount + _orderRequest.Tax + _orderRequest.Fee;
            }

            // The current product's name is the default. The branches below overwrite it for toll,
            // bill payment and the order loops.
            ProductName = App.Initializer.CurrentProduct?.Product?.Name;

            // Uses the same fee and tax rules as the product order, but the amount comes from
            // CurrentProduct.SelectedAmount, or 0 without a current product. The null-conditional
            // reads make a missing product skip the fee and tax steps, since a null comparison is
            // false.
            if (sender is SimActivationOrder)
            {
                _simOrderRequest = sender as SimActivationOrder;
                _simOrderRequest.Amount = App.Initializer.CurrentProduct?.SelectedAmount ?? 0M;

                if (App.Initializer.CurrentProduct?.Product?.ID > 0)
                    _simOrderRequest.Fee = App.Initializer.CurrentProduct.Product.Fee;

                if (App.Initializer.CurrentProduct?.Product?.FeeType == 0) // Fee applied by percentage
                    _simOrderRequest.Fee = _simOrderRequest.Amount * _simOrderRequest.Fee / 100;

                //
                // Sales Tax Calculation
                //

                if (App.Initializer.CurrentProduct?.Product?.ID > 0 && App.Initializer.ApplyTaxRate)
                    _simOrderRequest.Tax = _simOrderRequest.Amount * App.Initializer.Merchant.Tax / 100;

                AmountWithTax = _simOrderRequest.Amount + _simOrderRequest.Tax + _simOrderRequest.Fee;

                // Shows the SIM number and falls back to EZCodeNumber only when SimNumber is null;
                // an empty SimNumber is still shown.
                Account = _simOrderRequest.SimNumber == null ?
                            _simOrderRequest.EZCodeNumber : _simOrderRequest.SimNumber;
            }
            else if (sender is SunPassType)
            {
                // The toll and bill-payment branches read orderRequest.AccountNumber, so these
                // senders must come with a non-null request.
                Account = orderRequest.AccountNumber;
                var t = (SunPassType)sender;
                // Replenishment shows the replenishment label; every other SunPassType value shows
                // the traffic documents label.
                ProductName = t == SunPassType.Replenishment ? AppResource.Transponder_Replenishment : AppResource.Traffic_Documents;
            }
            else if (sender is BPBillerDetails)
            {
                Account = orderRequest.AccountNumber;
                // The product name is the biller's LongName plus a fixed suffix, so a LongName of
                // City Water becomes City Water BILL PAYMENT.
                var t = (sender as BPBillerDetails).LongName + " BILL PAYMENT";
                ProductName = t;
            }
            else if (sender is int)
            {
                // An int sender bypasses confirmation: the placing-order panel is shown at once,
                // and the order with that number is executed after a two-second delay.
                ConfirmationContent.IsVisible = false;
                PlacingOrderContent.IsVisible = true;

                activityIndicator.IsRunning = true;

                // The timer callback returns false so it fires only once. The work is posted to
                // the main thread because ExecuteOrderNumber updates labels.
                Xamarin.Forms.Device.StartTimer ( TimeSpan.FromSeconds ( 2 ), ( ) => {
                    Xamarin.Forms.Device.BeginInvokeOnMainThread ( async ( ) => {
                        await ExecuteOrderNumber ( sender as int? );
                    } );
                    return false;
                } );
            }
            else if (sender is List<PendingOrder>)
            {
                // Pending orders skip the confirmation and release their stored order IDs right
                // away, one after another, as the register's prepaid items are.
                Device.BeginInvokeOnMainThread(async () =>
                {
                    StartingToExecuteOrders();
                    // ExecuteOrderNumber catches its own exceptions, so a failed order does not
                    // stop the loop. Each order is awaited before the next, so ProductName and the
                    // label describe the order in progress.
                    foreach (var t in _sender as List<PendingOrder>)
                    {
                        ProductName = t.ProductName;
                        labelInfoMessage.Text = "Processing " + ProductName + " order...";
                        await ExecuteOrderNumber(t.OrderId);
                    }
                });
            }
            else if (sender is string && sender as string == "CLOVER")
            {
                // Register flow: the prepaid line items for App.IntentTransactionId are fetched
                // off the main thread and each marked item is executed. Then the intent state is
                // cleared and the Android activity is finished.
                StartingToExecuteOrders();

                Device.BeginInvokeOnMainThread(async () =>
                {
                    var results = await Task.Run(async () => 
                    {
                        var r = await DependencyService.Get<IIntentResults>().GetPrepaidLineItems(App.IntentTransactionId);

                        return r;
                    });

                    var items = results;
                    // A null item list is treated as an unpaid order, and the message stays for
                    // 3.5 seconds before the activity closes below. An empty list skips the loop
                    // and closes at once.
                    if (items == null)
                    {
                        activityIndicator.IsRunning = false;
                        buttonContinue.IsVisible = true;

                        labelInfoMessage.Text = "The order needs to be fully paid\nto release the prepaid products";
                        await Task.Delay(3500);
                    }
                    else
                    {
                        foreach (var item in items)
                        {
                            // Each item needs at least one pipe, because tokens[1] is read as the
                            // name. Only items whose account token starts with the fixed prefix
                            // carry an order id after it and are executed; the others only update
                            // the label.
                            var tokens = item.Split('|');
                            var accountId = tokens[0];
                            ProductName = tokens[1];

                            labelInfoMessage.Text = "Processing " + ProductName + " product...";

                            if (accountId.StartsWith("#PPMini#", StringComparison.Ordinal))
                            {
                                var orderId = accountId.Substring("#PPMini#".Length);
                                await ExecuteOrderNumber(orderId.ToInt());
                            }
                        }
                    }

                    // Clearing the three intent fields makes later calls take the non-intent paths
                    // in ExecuteOrderNumber, OnClickedYes and PlaceOrder, since each of them
                    // checks App.IntentAction.
                    App.IntentAction = null;
                    App.IntentTransactionId = null;
                    App.IntentProductCommand = null;

                    App.Initializer.MainNavigation.PopTimeout();
                    ((Activity)Forms.Context).Finish();
                });
            }
            else
            {
                // In the default flow, the account shown is the phone stored on the current
                // product.
                Account = App.Initializer.CurrentProduct.Phone;
            }

            // Hides the account row when the chosen account is null, empty or whitespace.
            AccountVisible = !string.IsNullOrWhiteSpace(Account);

            // Registers this page with the main navigation's timeout handling. GoToHomePage and
            // ReturnToPendingOrdersPage clear that navigation later.
            App.Initializer.MainNavigation.PushTimeout(this);
        }

        /// <summary>
        /// Switches to the placing-order panel and executes one order number on the main thread,
        /// with infoText in the label. OnClickedExecute and a true OnActivityResult call it with
        /// the last placed ticket.
        /// </summary>
        public void ExecuteOrderCloverTerminalPlan(int orderId, string infoText)
        {
            Device.BeginInvokeOnMainThread(async () =>
            {
                StartingToExecuteOrders();

                labelInfoMessage.Text = infoText;
                await ExecuteOrderNumber ( orderId );
            });
        }

        /// <summary>
        /// Replaces the page's Resources with a ButtonStyle targeting Button and two font sizes
        /// from the platform IFontSize service, so the XAML can look them up by key.
        /// </summary>
        void CreateStyles()
        {
           Style labelStyle = new Style(typeof(Button))
            {
                Setters =
                {
                    new Setter
                    {
                        Property = Button.FontSizeProperty,
                        Value = DependencyService.Get<IFontSize>().GetLargeSize()
                    },
                    new Setter
                    {
                        Property = Button.TextColorProperty,
                        Value = Xamarin.Forms.Color.Black
                    },
                    new Setter
                    {
                        Property = Button.BorderColorProperty,
                        Value = Xamarin.Forms.Color.FromHex("d6d6d6")
                    },
                    new Setter
                    {
                        Property = Button.BorderWidthProperty,
                        Value = 1.0
                    },
                    new Setter
                    {
                        Property = Button.BorderRadiusProperty,
                        Value = 2.0
                    },
                    new Setter
                    {
                        Property = Button.FontAttributesProperty,
                        Value = Xamarin.Forms.FontAttributes.Bold
                    },
                    new Setter
                    {
                        Property = Button.BackgroundColorProperty,
                        Value = Xamarin.Forms.Color.FromHex("e9ffe9")
                    }
                }
            };

            Resources = new ResourceDictionary
            {
                {"ButtonStyle", labelStyle},
                {"FontLarge",DependencyService.Get<IFontSize>().GetLargeSize()},
                {"FontExtraLarge",DependencyService.Get<IFontSize>().GetExtraLargeSize()}
            };
        }

        /// <summary>
        /// Text that the email button sends after a pay-at-cashier order. It embeds
        /// LastOrderResponse.ReferenceId, and it is built when the button is clicked rather than
        /// when the handler is attached, so a placed order exists by then.
        /// </summary>
        string GetIntructionMessageToSend()
        {
            return "Please see the cashier to process your order.\n\n" +
                    "This is not a receipt !\n\n" +
                    "https://orders.example/orders/index/" + LastOrderResponse.ReferenceId + "?t=sed1\n\n" +
                    "Thank you for your visit ";
        }

        /// <summary>
        /// true means the order was released: completed text and no email button. false means the
        /// order was only placed and must be paid at the cashier, so the email button offers the
        /// instruction message.
        /// </summary>
        void DisplayCompletedMessage(bool isExecutingTheOrder)
        {
            activityIndicator.IsVisible = false;
            buttonContinue.IsVisible = true;
            buttonEmail.IsVisible = !isExecutingTheOrder;
            buttonEmail.Clicked += async (sender, args) => await SendTicket(GetIntructionMessageToSend());

            labelInfoMessage.Text = isExecutingTheOrder ? "Your order has been successfully completed." : "Please go to the cashier to pay for your order...";
        }

        /// <summary>
        /// Stops the spinner and shows Continue with the given text. Callers pass messages that
        /// already carry the ERROR prefix.
        /// </summary>
        void DisplayErrorMessage(string message)
        {
            activityIndicator.IsVisible = false;
            buttonContinue.IsVisible = true;
            labelInfoMessage.Text = message;
        }

        /// <summary>
        /// Makes the same panel changes as DisplayErrorMessage and is used for terminal-plan
        /// outcomes, whether the order succeeded or failed.
        /// </summary>
        public void DisplayCompletedForCloverTerminalPlan ( string text ) {
            activityIndicator.IsVisible = false;
            buttonContinue.IsVisible = true;
            labelInfoMessage.Text = text;
        }

        /// <summary>
        /// Declining clears the shared plan-inquiry fields. It then returns to the pending orders
        /// list if that list opened the page, otherwise it replaces the main page with HomePage.
        /// </summary>
        void OnClickedNo(object sender, EventArgs args)
        {
            App.Initializer.InquiryReferenceNumber = "";
            App.Initializer.PlansZipCode = "";
            App.Initializer.PlansPhone = "";

            if (_sender is List<PendingOrder>)
            {
                ReturnToPendingOrdersPage();
            }
            else
            {
                Xamarin.Forms.Application.Current.MainPage = new HomePage();
            }
        }

        /// <summary>
        /// Needs a placed order whose ticket is an integer; otherwise int.Parse throws before
        /// anything is executed.
        /// </summary>
        void OnClickedExecute(object sender, EventArgs args)
        {
            ExecuteOrderCloverTerminalPlan(int.Parse(LastOrderResponse.Ticket), "Executing you order...");
        }

        /// <summary>
        /// Sends an ExecuteOrderRequest for one order number and reports the outcome according to
        /// the running mode. It returns 0 on every path and catches every exception inside, so
        /// callers can loop over orders without their own try. A null number returns at once
        /// without a request.
        /// </summary>
        async Task<int> ExecuteOrderNumber(int? orderNumber)
        {
            try
            {
                if (orderNumber == null)
                    return 0;

                var execOrder = new ExecuteOrderRequest
                {
                    MerchantId = App.Initializer.Merchant.MerchantId,
                    TerminalId = App.Initializer.Merchant.TerminalId,
                    SerialNumber = App.Initializer.DeviceIdentifier,
                    OrderNumber = orderNumber ?? 0,
                    SoftwareVersion = App.Initializer.VersionNumber ?? "",
                    UpdateDate = App.Initializer.Merchant.LastUpdate
                };

                var order = new RemoteCommand(execOrder);

                await order.ExecuteRemoteOrder();

                if (order.OrderResponse.Status != 200)
                {
                    // For intents other than CLOVER, the error is shown for two seconds, and then
                    // the caller gets a RELEASE_END result with the server status and message and
                    // empty item fields.
                    if (App.IntentAction != null && App.IntentAction != "CLOVER")
                    {
                        labelInfoMessage.Text = this.GetErrorMessage(order.OrderResponse);

                        await Task.Delay(2000);

                        var prepaidBack = new List<Tuple<string, string>>();

                        prepaidBack.Add(new Tuple<string, string>("TRANSACTIONID", order.OrderResponse.Ticket));
                        prepaidBack.Add(new Tuple<string, string>("ERROR", order.OrderResponse.Status.ToString()));
                        prepaidBack.Add(new Tuple<string, string>("ERRORMSG", order.OrderResponse.ErrorMessage));
                        prepaidBack.Add(new Tuple<string, string>("RECEIPT", string.Empty));
                        prepaidBack.Add(new Tuple<string, string>("ITEMNAME", string.Empty));
                        prepaidBack.Add(new Tuple<string, string>("ITEMDETAILS", string.Empty));
                        prepaidBack.Add(new Tuple<string, string>("ITEMQTY", string.Empty));
                        prepaidBack.Add(new Tuple<string, string>("ITEMPRICE", string.Empty));
                        prepaidBack.Add(new Tuple<string, string>("ITEMTAXABLE", string.Empty));
                        prepaidBack.Add(new Tuple<string, string>("SERVICEFEE", string.Empty));

                        DependencyService.Get<IIntentResults>().SendIntentMultipleResults("RELEASE_END", prepaidBack);
                    }

                    // On the register, a refund slip naming ProductName and the error is printed
                    // for the failed product before the exception is raised.
                    if (App.Initializer.IsRunningOnClover)
                    {
                        DependencyService.Get<IIntentResults>().PrintReceipt("* Prepaid Mini Refund Request *\n" +
                                                "Date: " + DateTime.Now.ToShortDateString() + " at " + DateTime.Now.ToShortTimeString() + "\n" +
                                                "\nThere was an error processing the product:\n\n" + ProductName + "\n\n" + 
                                                GetErrorMessage(order.OrderResponse) + "\n\nA refund must be issued for this purchase.");

                        var isPlan = await App.Initializer.IsCloverTerminalPlan();
                        if (isPlan)
                        {
                            DisplayCompletedForCloverTerminalPlan(GetErrorMessage(order.OrderResponse));
                        }
                        else
                        {
                            labelInfoMessage.Text = GetErrorMessage(order.OrderResponse);
                            await Task.Delay ( 1000 );
                        }

                        // The thrown message already starts with ERROR: from GetErrorMessage, and
                        // the catch below checks that prefix so it is not doubled. On the register
                        // the catch shows nothing more, because IsRunningOnClover is true.
                        throw new Exception(GetErrorMessage(order.OrderResponse));
                    }

                    throw new Exception(GetErrorMessage(order.OrderResponse));
                }
                
                // Tickets come back with ^ between lines, so A^B^C prints as three lines.
                var formattedTicket = order.OrderResponse.Ticket.Replace("^", "\n");

                if (App.IntentAction != null)
                {
                    if (App.IntentAction == "CLOVER")
                    {
                        // Demo preferences add a prefix to the register receipt:
                        // AvoidCloverCreditCardProcessing adds the activation notice, otherwise
                        // DemoModeWithInternet adds a plain demo line. With neither set, the
                        // ticket prints as it is.
                        if (App.Initializer.Preferences.Get<bool>(Preference.AvoidCloverCreditCardProcessing, false))
                            formattedTicket = "This is a DEMO RECEIPT.\n Please contact us at\n " + AlrirenNumbers.CustomerServiceActivation + " to\n finalize activation.\n\n" + formattedTicket;
                        else if (App.Initializer.Preferences.Get<bool>(Preference.DemoModeWithInternet, false))
                            formattedTicket = "This is a DEMO RECEIPT.\n\n" + formattedTicket;

                        DependencyService.Get<IIntentResults>().PrintReceipt(formattedTicket);
                    }
                    else
                    {
                        // The success result mirrors the error one: ERROR 200, an empty message,
                        // the formatted ticket as RECEIPT and the raw ticket as TRANSACTIONID.
                        var prepaidBack = new List<Tuple<string, string>>();

                        prepaidBack.Add(new Tuple<string, string>("TRANSACTIONID", order.OrderResponse.Ticket));
                        prepaidBack.Add(new Tuple<string, string>("ERROR", "200"));
                        prepaidBack.Add(new Tuple<string, string>("ERRORMSG", ""));
                        prepaidBack.Add(new Tuple<string, string>("RECEIPT", formattedTicket));
                        prepaidBack.Add(new Tuple<string, string>("ITEMNAME", string.Empty));
                        prepaidBack.Add(new Tuple<string, string>("ITEMDETAILS", string.Empty));
                        prepaidBack.Add(new Tuple<string, string>("ITEMQTY", string.Empty));
                        prepaidBack.Add(new Tuple<string, string>("ITEMPRICE", string.Empty));
                        prepaidBack.Add(new Tuple<string, string>("ITEMTAXABLE", string.Empty));
                        prepaidBack.Add(new Tuple<string, string>("TRANSACTIONID", string.Empty));
                        prepaidBack.Add(new Tuple<string, string>("SERVICEFEE", string.Empty));

                        DependencyService.Get<IIntentResults>().SendIntentMultipleResults("RELEASE_END", prepaidBack);

                        DisplayCompletedMessage (true);
                    }
                }
                else if ( App.Initializer.IsRunningOnClover )
                {
                    // Outside intents on the register, only terminal plans print here and offer
                    // the receipt by email. For other plans this branch leaves the screen
                    // unchanged.
                    bool isPlan = await App.Initializer.IsCloverTerminalPlan();

                    if ( isPlan ) {
                        if ( App.Initializer.Preferences.Get<bool>(Preference.AvoidCloverCreditCardProcessing, false))
                            formattedTicket = "This is a DEMO RECEIPT.\n Please contact us at\n " + AlrirenNumbers.CustomerServiceActivation + " to\n finalize activation.\n\n" + formattedTicket;

                        DependencyService.Get<IIntentResults>().PrintReceipt(formattedTicket);

                        buttonEmail.IsVisible = true;
                        buttonEmail.Clicked += async (sender, args) => await SendTicket(formattedTicket);
                    }

                    if ( isPlan ) {
                        DisplayCompletedForCloverTerminalPlan ( "Your order has been successfully completed." );
                    }
                }
            }
            catch (Exception e)
            {
                // Errors appear on the page only when there is no intent and IsRunningOnClover is
                // false. The register and the non-CLOVER intent cases report their failure above,
                // through a printed slip, the label or an intent result.
                if (App.IntentAction == null && !App.Initializer.IsRunningOnClover)
                {
                    DisplayErrorMessage(e.Message.StartsWith("ERROR: ", StringComparison.Ordinal) ? e.Message : "ERROR: " + e.Message);
                }
            }

            return 0;
        }

        /// <summary>
        /// Sends the text with a fixed subject and shows an alert if the send failed. Either way it
        /// waits 1.2 seconds before returning.
        /// </summary>
        async Task SendEmail(string emailAddress, string emailToSend)
        {
            EmailSender emailSender = new EmailSender();

            await emailSender.Send(emailAddress, "Receipt for your purchase", emailToSend);

            if (!emailSender.SuccessfullySent)
            {
                await DisplayAlert("Error", "There was an error while sending your email.", "OK");
            }

            await Task.Delay(1200);
        }

        /// <summary>
        /// Sends through SendV2 and shows the sender's ErrorMessage in an alert when
        /// SuccessfullySent is false.
        /// </summary>
        async Task SendTextMessage(string phoneNumber, string messageToSend)
        {
            SmsSender smsSender = new SmsSender();

            await smsSender.SendV2(phoneNumber, messageToSend);

            if (!smsSender.SuccessfullySent)
            {
                await DisplayAlert("Error", "There was an error while sending your message\n\nERROR: " + smsSender.ErrorMessage, "OK");
            }
        }

        /// <summary>
        /// Online release right after placement: the ticket from PlaceOrder is parsed as the order
        /// number, and the cashier number is sent along, or an empty string when it is null. A
        /// ticket that is not an integer throws FormatException, which the catch shows as an error.
        /// </summary>
        async Task ExecuteRemoteOrder(string orderTicket, string cashierNumber)
        {
            try
            {
                var execOrder = new ExecuteOrderRequest
                {
                    MerchantId = App.Initializer.Merchant.MerchantId,
                    TerminalId = App.Initializer.Merchant.TerminalId,
                    SerialNumber = App.Initializer.DeviceIdentifier,
                    OrderNumber = Int32.Parse(orderTicket),
                    CashierNumber = cashierNumber ?? "",
                    SoftwareVersion = App.Initializer.VersionNumber ?? "",
                    UpdateDate = App.Initializer.Merchant.LastUpdate
                };

                var order = new RemoteCommand(execOrder);

                await order.ExecuteRemoteOrder();

               
                // A non-200 status returns early, so no receipt is printed or offered.
                if (order.OrderResponse.Status != 200)
                {
                    DisplayErrorMessage(GetErrorMessage(order.OrderResponse));
                    return;
                }

                var formattedTicket = order.OrderResponse.Ticket.Replace("^", "\n");

                var printer = DependencyService.Get<IPrinter>();

                // With an IPrinter of type OTHER available, the receipt is shown with a print
                // option and then an email option. Otherwise the SunmiPrinter prints it directly
                // and only sending is offered.
                if (printer.IsPrinterAvailable(EPrinterType.OTHER))
                {
                    App.Initializer.TimeoutTimer.Expire();

                    // DisplayAlert returns true for the accept button, which is Close here, so
                    // false means the user picked Print Receipt, or Send Receipt in the later
                    // prompts.
                    var openReceipt = await DisplayAlert("Receipt", formattedTicket, "Close", "Print Receipt");
                    if (!openReceipt)
                    {
                        printer.OpenPrinter(EPrinterType.OTHER);

                        printer.PrintString(formattedTicket);
                        printer.PrintLF();
                        printer.PrintLF();
                        printer.ClosePrinter();
                    }

                    var sendReceiptToAnEmailAddress = await DisplayAlert("Send receipt", "Would you like to get the receipt on your email?", "Close", "Send Receipt");
                    if (!sendReceiptToAnEmailAddress)
                    {
                        await SendTicket(formattedTicket);
                    }
                }
                else
                {
                    try
                    {
                        // Any printing error is ignored, and the flow goes on to show and offer
                        // the receipt.
                        _printerSunmi.PrintText(formattedTicket);
                        _printerSunmi.LineWrap(2);
                    }
                    catch { }

                    var sendReceiptToAnEmailAddress = await DisplayAlert("Receipt", formattedTicket, "Close", "Send Receipt");
                    if (!sendReceiptToAnEmailAddress)
                    {
                        await SendTicket(formattedTicket);
                    }
                }

                // Reached only after a 200 status, so the completed text is shown.
                DisplayCompletedMessage(true);
            }
            catch (Exception e)
            {
                DisplayErrorMessage("ERROR: " + e.Message);
            }
        }

        /// <summary>
        /// Asks for an email address or phone number in a modal page and sends formattedTicket to
        /// it. It returns only after the modal's command has finished sending.
        /// </summary>
        public async Task SendTicket(string formattedTicket)
        {
            bool emailCompleted = false;

            App.Initializer.TimeoutTimer.Expire();

            await Navigation.PushModalAsync(new AuthorizationPage("Enter Email or Phone Number", 0, false, false, false, "Authorization", KeyboardFace.Numeric)
            {
                DataEnteredCommand = new Command(async (values) =>
                {
                    using (var loading = UserDialogs.Instance.Loading())
                    {
                        // values[1] is the entered text. Digits only, such as 0123, goes by SMS;
                        // anything else, such as text with @ or a plus sign, goes by email. Empty
                        // input does not match the digits pattern, so it also goes to email.
                        var p = (values as List<object>)[1] as string;
                        if (Regex.IsMatch(p, @"^\d+$"))
                        {
                            loading.Title = "Sending message ...";
                            await SendTextMessage(p, formattedTicket);
                        }
                        else
                        {
                            loading.Title = "Sending email ...";
                            await SendEmail(p, formattedTicket);
                        }

                        await Navigation.PopModalAsync();

                        emailCompleted = true;
                    }
                })
            }, animated : false );

            // PushModalAsync completes once the page is shown, not when data is entered, so the
            // method polls the flag every 10 ms until the command sets it. Then the timer is reset
            // and the email button hidden.
            await Task.Run ( async ( ) => {
                while ( !emailCompleted )
                    await Task.Delay ( 10 );
            } );

            App.Initializer.TimeoutTimer.Reset ();
            buttonEmail.IsVisible = false;
        }

        /// <summary>
        /// Confirmation handler. It first clears the shared plan-inquiry fields, which the
        /// constructor already copied into the request. Demo mode runs the demo placement, and a
        /// CLOVER intent hands control back to the register app. Any other intent, a merchant with
        /// CanExecuteSales 0, or a database without cashiers places the order with no cashier. In
        /// all other cases a cashier number is asked for first.
        /// </summary>
        async void OnClickedYes(object sender, EventArgs args)
        {
            App.Initializer.InquiryReferenceNumber = "";
            App.Initializer.PlansZipCode = "";
            App.Initializer.PlansPhone = "";

            if (App.Initializer.Preferences.Get<bool>(Preference.DemoMode))
                await PlaceAndExecuteOrderDemoMode();
            else if (App.IntentAction != null)
            {
                if (App.IntentAction == "CLOVER")
                    DependencyService.Get<IIntentResults>().StartApplication("com.clover.register");
                else
                    await PlaceOrder(null);
            }
            else if (App.Initializer.Merchant.CanExecuteSales == 0)
                await PlaceOrder(null);
            else if (!App.Initializer.Database.CashiersAvailable()) // No cashier number was used
                await PlaceOrder(null);
            else
            {
                // The modal command checks the entered cashier against the database. An unknown
                // number shows an alert and clears the input; a known one closes the modal and
                // places the order with that number.
                await Navigation.PushModalAsync(new AuthorizationPage("Enter Cashier Number", 4, true, false, true, "Authorization", KeyboardFace.Numeric)
                {
                    DataEnteredCommand = new Command(async (values) =>
                    {
                        var parameters = values as List<object>;

                        if (App.Initializer.Database.GetCashier(parameters[1] as string) == null)
                        {
                            await DisplayAlert("ERROR", "This cashier number does not exists.", "OK");
                            (parameters[0] as AuthorizationPage).InputData = "";
                        }
                        else
                        {
                            await Navigation.PopModalAsync();

                            await PlaceOrder(parameters[1] as string);
                        }
                    })
                }, animated : false );
            }

            // PushModalAsync returns as soon as the cashier modal is up, so in that path this runs
            // before the order is placed. PlaceOrder sets and clears the flag itself.
            _placingOrder = false;
        }

        /// <summary>
        /// Hands the order request, this page and the original sender to DemoPlaceOrderPage, then
        /// shows the completed text. _placingOrder stays true for the length of that call.
        /// </summary>
        public async Task PlaceAndExecuteOrderDemoMode()
        {
            StartingToExecuteOrders();
            
            _placingOrder = true;

            await DemoPlaceOrderPage.PlaceAndExecuteOrder(_orderRequest, this, this._sender);

            DisplayCompletedMessage(true);

            _placingOrder = false;
        }

        /// <summary>
        /// Lets the IOrderPlacement caller see whether a placement is running.
        /// </summary>
        public bool IsPlacingOrder()
        {
            return _placingOrder;
        }

        /// <summary>
        /// Clears the main navigation before replacing the main page, so no earlier page stays
        /// registered.
        /// </summary>
        public void GoToHomePage()
        {
            App.Initializer.MainNavigation.Clear();
            Xamarin.Forms.Application.Current.MainPage = new HomePage();
        }
        
        /// <summary>
        /// Swaps the confirmation panel for the placing-order panel and starts the spinner. The
        /// order loops, ExecuteOrderCloverTerminalPlan and the demo placement call this before
        /// executing.
        /// </summary>
        public void StartingToExecuteOrders()
        {
            ConfirmationContent.IsVisible = false;
            PlacingOrderContent.IsVisible = true;
            activityIndicator.IsRunning = true;
        }

        /// <summary>
        /// Resets navigation with a HomePage underneath, then shows the pending orders list using
        /// the shared timeout timer.
        /// </summary>
        public void ReturnToPendingOrdersPage()
        {
            App.Initializer.MainNavigation.Clear();
            App.Initializer.MainNavigation.PushTimeout(new HomePage());

            Xamarin.Forms.Application.Current.MainPage = new PendingOrdersPage(App.Initializer.TimeoutTimer);
        }

        /// <summary>
        /// Resets the timeout timer either way. A true result executes the placed order's ticket;
        /// false tells the user to release it later from the orders screen.
        /// </summary>
        public void OnActivityResult(bool resultCode)
        {
            App.Initializer.TimeoutTimer.Reset();

            if (resultCode)
                ExecuteOrderCloverTerminalPlan(int.Parse(LastOrderResponse.Ticket), "Executing you order...");
            else
            {
                DisplayCompletedForCloverTerminalPlan("Please go to Orders Screen to execute pending orders...");
            }
        }

        /// <summary>
        /// Maps a response to display text that always starts with ERROR: . Status -1 gives the
        /// connectivity message. Status 1 with an error message containing the options-call name
        /// gives the update-required text. Anything else appends the server's ErrorMessage, so
        /// status 400 with Invalid amount gives ERROR: Invalid amount.
        /// </summary>
        public string GetErrorMessage(CommandResponse response)
        {
            var m = "ERROR: ";

            if (response.Status == -1)
            {
                m += "There was an error processing your order !\nPlease check if you are connected to the internet.\n\n";
            }
            else if (response.Status == 1 && response.ErrorMessage.Contains("GetMasterBillerOptionsPos"))
            {
                m += "This product isn't no longer available on you profile or our system. An update is required to fix issue.";
            }
            else
            {
                m += response.ErrorMessage; 
            }
            return m;
        }

        /// <summary>
        /// Queues the whole pay-at-cashier receipt into the EpsonPrinter command buffer: optional
        /// logo, double-size header and amount, details, barcode, footer, feeds and a cut. It does
        /// not send anything; PlaceOrder clears the buffer before and calls SendToPrinter after. If
        /// the logo cannot be loaded, the image block is skipped.
        /// </summary>
        async Task CreatePrinterDataEpson(string header, string details, string amount, string barcode, string footer)
        {
            var image = await this.GetImageFromImageSource(ImageSource.FromUri(new Uri("https://assets.example/logos/TicketLogo.bmp")),
                                                            Android.App.Application.Context);

            if (image != null)
            {
                _printer.AddImage(image, 0, 0, image.Width, image.Height,
                                        1, 0,
                                        0, -2.0, 2);
                _printer.AddFeedLine(1);
            }

            _printer.AddFeedLine(1);
            _printer.AddTextSize(2, 2);
            _printer.AddText(header + "\n");
            _printer.AddTextSize(1, 1);
            _printer.AddText("----------------------------------------\n");

            _printer.AddText(details);
            _printer.AddFeedLine(1);

            _printer.AddTextSize(2, 2);
            _printer.AddText(amount + "\n\n");
            _printer.AddTextSize(1, 1);
            _printer.AddFeedLine(1);

            _printer.AddBarCode(barcode, 9, 2,
                                0, 2, 100);

            _printer.AddText("----------------------------------------\n");

            _printer.AddText(footer);

            _printer.AddFeedLine(2);
            _printer.AddCut(1);
        }

        /// <summary>
        /// Builds the same receipt for the StarPrinter as one page, with a text size per line, and
        /// prints it within this method.
        /// </summary>
        async Task CreatePrinterDataStar(string receiptHeader, string receiptDetails, string receiptAmount, string receiptBarcodeData, string receiptFooter)
        {
            var image = await this.GetImageFromImageSource(ImageSource.FromUri(new Uri("https://assets.example/logos/TicketLogo.bmp")),
                                                Android.App.Application.Context);

            _printerStar.AddBeginPage();
            _printerStar.AddText("           ", 30);
            _printerStar.AddImageWithAlignment(image, 150, StarConstant.AlignmentPosition.Right);
            _printerStar.AddText("                                \n", 28);
            _printerStar.AddText(receiptHeader, 40);
            _printerStar.AddText("--------------------------------\n", 28);
            _printerStar.AddText(receiptDetails, 30);
            _printerStar.AddText(receiptAmount, 50);
            _printerStar.AddText("                                \n", 28);
            _printerStar.AddBarCode(receiptBarcodeData, StarConstant.BarcodeSymbology.Code93, StarConstant.BarcodeWidth.Mode1, 100, true);
            _printerStar.AddText("--------------------------------\n", 28);
            _printerStar.AddText(receiptFooter, 25);
            _printerStar.AddCut();
            _printerStar.AddEndPage();
            _printerStar.Print();
        }

        /// <summary>
        /// Loads an image source into an Android Bitmap through the Xamarin.Forms Android image
        /// loader handler.
        /// </summary>
        Task<Bitmap> GetImageFromImageSource(ImageSource imageSource, Android.Content.Context context)
        {
            var renderer = new Xamarin.Forms.Platform.Android.ImageLoaderSourceHandler();
            return renderer.LoadImageAsync(imageSource, context);
        }

        /// <summary>
        /// Builds the receipt barcode from a fixed prefix, the first six characters of prodCode,
        /// the amount as five digits and at most the last four characters of the order number.
        /// Amount 12.5 formats as 012.50 and loses its dot to give 01250. Amount 1234.56 is cut to
        /// its last six characters, 234.56, and becomes 23456. Order 123456 adds 3456. A prodCode
        /// shorter than six characters makes Substring throw.
        /// </summary>
        string GetBarcodeData(string prodCode, decimal amount, bool flag, string orderNum)
        {
            // Invariant culture fixes the dot as separator, which the position-based Remove(3, 1)
            // depends on.
            var amt = amount.ToString("000.00", CultureInfo.InvariantCulture);

            if (amt.Length > 6)
            {
                amt = amt.Remove(0, amt.Length - 6);
            }

            amt = amt.Remove(3, 1);
            var num = orderNum.Length > 4 ? orderNum.Remove(0, orderNum.Length - 4) : orderNum;

            return "83000" + prodCode.Substring(0, 6) + amt + num;
        }

        /// <summary>
        /// Receipt body: the current date and time in the device culture, then account and phone
        /// lines only when set, both under the Account label. Then ProductName and the placed
        /// ticket as INV. It reads _orderRequest and LastOrderResponse, so it only works for placed
        /// product orders.
        /// </summary>
        string GetReceiptDetails()
        {
            var sb = new StringBuilder();

            sb.Append("\n");
            sb.Append(AppResource.Date + ": " + DateTime.Now.ToString() + "\n");
            sb.Append("\n");

            if (!string.IsNullOrEmpty(_orderRequest.AccountNumber))
            {
                sb.Append(AppResource.Account + ": " + _orderRequest.AccountNumber + "\n");
                sb.Append("\n");
            }

            if (!string.IsNullOrEmpty(_orderRequest.PhoneNumber))
            {
                sb.Append(AppResource.Account + ": " + _orderRequest.PhoneNumber + "\n");
                sb.Append("\n");
            }

            sb.Append(ProductName + "\n");
            sb.Append("\n");

            sb.Append("INV: " + LastOrderResponse.Ticket + "\n");

            return sb.ToString();
        }

        /// <summary>
        /// Localized pay-at-cashier footer, with each part on its own line and blank lines between
        /// them.
        /// </summary>
        string GetReceiptFooter()
        {
            var sb = new StringBuilder();

            sb.Append(AppResource.Please_see_the_cashier + "\n" + AppResource.to_process_your_order + "\n");
            sb.Append("\n");
            sb.Append(AppResource.This_is_not_a_receipt + "\n");
            sb.Append("\n");
            sb.Append(AppResource.Thank_you_for_your_visit + "\n");

            return sb.ToString();
        }

        /// <summary>
        /// Places the prepared product or SIM order remotely and routes a 200 response by mode:
        /// intent result, register payment or sale, online release, or a local receipt to pay at
        /// the cashier. Failures go to the intent result or the error panel. It always returns
        /// true; exceptions, including the one for a page with neither request, end in the catch as
        /// ERROR text.
        /// </summary>
        protected async Task<bool> PlaceOrder(string cashierNumber)
        {
            ConfirmationContent.IsVisible = false;
            PlacingOrderContent.IsVisible = true;
            activityIndicator.IsRunning = true;
            _placingOrder = true;

            try
            {
                decimal amount, fee, tax;
                RemoteCommand cmd;

                if (_orderRequest != null)
                {
                    //
                    // Product order
                    //
                    
                    amount = _orderRequest.Amount;
                    fee = _orderRequest.Fee;
                    tax = _orderRequest.Tax;

                    cmd = new RemoteCommand(_orderRequest);
                    await cmd.PlaceRemoteOrder();
                }
                else if (_simOrderRequest != null)
                {
                    //
                    // Sim Activation order
                    //

                    amount = _simOrderRequest.Amount;
                    fee = _simOrderRequest.Fee;
                    tax = _simOrderRequest.Tax;

                    cmd = new RemoteCommand(_simOrderRequest);
                    await cmd.PlaceRemoteSimOrder();
                }
                else
                {
                    throw new Exception("Place this order is invalid.");
                }

                // Only a successful response is kept in LastOrderResponse, which the execute and
                // receipt paths read later.
                if (cmd.OrderResponse.Status == 200)
                {
                    LastOrderResponse = cmd.OrderResponse;

                    if (App.IntentAction != null)
                    {
                        // START_END result for the calling app. Price and fee are in two-decimal
                        // fixed-point form, so 20 gives 20.00, and ITEMTAXABLE is N only for a
                        // negative product ID. ITEMTAX carries the merchant rate and
                        // ITEMTOTALPRICE the AmountWithTax from the constructor.
                        var containerExtra = new List<Tuple<string, string>>();

                        containerExtra.Add(new Tuple<string, string>("ERROR", cmd.OrderResponse.Status.ToString()));
                        containerExtra.Add(new Tuple<string, string>("ERRORMSG", cmd.OrderResponse.ErrorMessage));
                        containerExtra.Add(new Tuple<string, string>("ITEMNAME", ProductName));
                        containerExtra.Add(new Tuple<string, string>("ITEMDETAILS", Account));
                        containerExtra.Add(new Tuple<string, string>("ITEMQTY", "1"));
                        containerExtra.Add(new Tuple<string, string>("ITEMPRICE", String.Format("{0:F}", amount)));
                        containerExtra.Add(new Tuple<string, string>("ITEMTAXABLE", App.Initializer.CurrentProduct.Product.ID < 0 ? "N" : "Y"));
                        containerExtra.Add(new Tuple<string, string>("TRANSACTIONID", cmd.OrderResponse.Ticket));
                        containerExtra.Add(new Tuple<string, string>("SERVICEFEE", String.Format("{0:F}", fee)));
                        containerExtra.Add(new Tuple<string, string>("ITEMTAX", String.Format("{0:F}", App.Initializer.Merchant.Tax)));
                        containerExtra.Add(new Tuple<string, string>("ITEMTOTALPRICE", String.Format("{0:F}", AmountWithTax)));

                        DependencyService.Get<IIntentResults>().SendIntentMultipleResults("START_END", containerExtra);

                        DisplayCompletedMessage(false);

                        await Task.Delay(3000);
                    }
                    else if (App.Initializer.IsRunningOnClover)
                    {
                        var isPlan = await App.Initializer.IsCloverTerminalPlan();

                        if (isPlan)
                        {
                            //
                            // TERMINAL PLANS
                            //
                            App.Initializer.TimeoutTimer.Expire();
                            // Terminal plans take payment for amount + fee + tax, for example 20 +
                            // 0.60 + 1.40 = 22.00.
                            DependencyService.Get<IIntentResults>().StartManualPay(amount + fee + tax);
                        }
                        else
                        {
                            //
                            // READY TILL PLANS
                            // 
                            var transactionAmount = amount + fee + tax;

                            if (App.Initializer.Preferences.Get<bool>(Preference.AvoidCloverCreditCardProcessing, false))
                            {
                                // This is a demo receipt, avoid Clover from starting the credit card processing just print prepaid receipt
                                transactionAmount = 0.0M;
                                await Acr.UserDialogs.UserDialogs.Instance.AlertAsync("Your Alriren Prepaid Application has not been activated. " +
                                                                                      "Prepaid products and Services appear with $0.00 value for demonstration and training purposes ONLY.\n\n Please contact us at " +
                                                                                      AlrirenNumbers.CustomerServiceActivation + " to finalize activation.", "Attention", "Continue");
                            }
                            
                            // Navigation goes home before the order is handed over with
                            // SendOrderToClover. The amount passed is transactionAmount, which the
                            // demo branch above may have set to zero while the order itself was
                            // placed with its real amount.
                            GoToHomePage();

                            DependencyService.Get<IIntentResults>().SendOrderToClover(ProductName, transactionAmount, cmd.OrderResponse, false);
                        }
                    }
                    else
                    {
                        // Online release needs both CanExecuteSales 1 and the
                        // ReleaseOrdersByItSelf preference. Otherwise the order is left for the
                        // cashier, with a printed or on-screen receipt.
                        if (App.Initializer.Merchant.CanExecuteSales == 1 && App.Initializer.Preferences.Get<bool>(Preference.ReleaseOrdersByItSelf, false))
                        {
                            //
                            // ONLINE RELEASE
                            //
                            await ExecuteRemoteOrder(cmd.OrderResponse.Ticket, cashierNumber);
                        }
                        else
                        {
                            //
                            // LOCAL RELEASE
                            //
                            var receiptHeader = AppResource.ORDER_DETAILS;

                            // This branch reads _orderRequest directly, so it relies on a product
                            // order. The on-screen receipt labels get the same text as the printed
                            // receipt.
                            var receiptDetails = GetReceiptDetails();
                            rDetail.Text = receiptDetails;

                            var receiptAmount = "$" + _orderRequest.Amount.ToString();
                            rAmount.Text = receiptAmount;

                            var receiptBarcodeData = GetBarcodeData(_orderRequest.ProductMainCode, _orderRequest.Amount, true, LastOrderResponse.Ticket);
                            rBarCode1.Text = rBarCode2.Text = receiptBarcodeData;

                            var receiptFooter = GetReceiptFooter();
                            rFooter.Text = receiptFooter;

                            // Epson is tried when discovery found at least one printer, with a
                            // null discovery counting as none, and it connects to the first target
                            // if needed. Otherwise Star is used when it has a port name. With
                            // neither, only the on-screen receipt is shown.
                            if ((IxvoLor.Droid.MainActivity.Discovery?.PrinterList.Count ?? 0) > 0)
                            {
                                try
                                {
                                    var target = IxvoLor.Droid.MainActivity.Discovery?.PrinterList?.FirstOrDefault()?["target"];

                                    if (_printer.PrinterStatus.Connection == 0)
                                        _printer.Connect(target);
                                        
                                    if (_printer.CanPrint(_printer.PrinterStatus))
                                    {
                                        _printer.ClearCommandBuffer();

                                        await CreatePrinterDataEpson(receiptHeader, receiptDetails, receiptAmount,
                                                                        receiptBarcodeData, receiptFooter);

                                        _printer.SendToPrinter();
                                    }
                                    else
                                    {
                                        await DisplayAlert("Error", "Cannot print now, Take a picture of this receipt and show it to the cashier.", "OK");   
                                    }
                                    
                                }
                                catch (Exception e)
                                {
                                    await DisplayAlert("Error", e.Message, "OK");
                                }
                                finally
                                {
                                    // Disconnect runs after every Epson attempt, whether it
                                    // succeeded or failed, and its own errors are ignored.
                                    try
                                    {
                                        _printer.Disconnect();
                                    }
                                    catch { }
                                }
                            }
                            else if (_printerStar.PrinterPortName != null)
                            {
                                await CreatePrinterDataStar(receiptHeader, receiptDetails, receiptAmount,
                                                            receiptBarcodeData, receiptFooter);
                            }

                            // false because the order is placed but not released, so the
                            // pay-at-cashier text and the email button appear along with the
                            // receipt panel.
                            DisplayCompletedMessage(false);

                            receipt.IsVisible = true;

                            await Task.Delay(3000);
                        }
                    }
                }
                else
                {
                    //
                    // Product error
                    //

                    if (App.IntentAction != null)
                    {
                        // A failed placement under an intent still sends START_END, with the
                        // status and message and every item field empty.
                        var containerExtra = new List<Tuple<string, string>>();

                        containerExtra.Add(new Tuple<string, string>("ERROR", cmd.OrderResponse.Status.ToString()));
                        containerExtra.Add(new Tuple<string, string>("ERRORMSG", cmd.OrderResponse.ErrorMessage));
                        containerExtra.Add(new Tuple<string, string>("ITEMNAME", String.Empty));
                        containerExtra.Add(new Tuple<string, string>("ITEMDETAILS", String.Empty));
                        containerExtra.Add(new Tuple<string, string>("ITEMQTY", String.Empty));
                        containerExtra.Add(new Tuple<string, string>("ITEMPRICE", String.Empty));
                        containerExtra.Add(new Tuple<string, string>("ITEMTAXABLE", String.Empty));
                        containerExtra.Add(new Tuple<string, string>("TRANSACTIONID", String.Empty));
                        containerExtra.Add(new Tuple<string, string>("RECEIPT", String.Empty));
                        containerExtra.Add(new Tuple<string, string>("SERVICEFEE", String.Empty));

                        DependencyService.Get<IIntentResults>().SendIntentMultipleResults("START_END", containerExtra);
                    
                        DisplayCompletedMessage(false);
                    }
                    else
                    {
                        // Outside intents, a failure goes to the terminal-plan panel or the error
                        // panel, depending on IsCloverTerminalPlan.
                        var isPlan = await App.Initializer.IsCloverTerminalPlan();
                        if (isPlan)
                        {
                            DisplayCompletedForCloverTerminalPlan(GetErrorMessage(cmd.OrderResponse));
                        }
                        else
                        {
                            // display error
                            DisplayErrorMessage(GetErrorMessage(cmd.OrderResponse));
                        }
                    }
                }
            }
            catch (Exception e)
            {
                DisplayErrorMessage("ERROR: " + e.Message);
            }

            // Reached after both success and caught failures, so the flag is cleared before every
            // return.
            _placingOrder = false;

            return true;
        }
    }
}
