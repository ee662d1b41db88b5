/*
 * Collects a document number, the same number again and a licence plate from an on-screen
 * keyboard, one field at a time, then queries a document-inquiry service and lets the user pay
 * either the entered document or all unpaid documents. OnNextClicked steps through _activeField:
 * it validates and advances fields, runs the inquiry on the last field, and after a usable reply
 * sets _activeField to int.MaxValue so that the next press builds an AddOrderRequest and replaces
 * the main page with PlaceOrderPage. AmountList (amount, fee, total) is shared by
 * clickPaymentButton, OnNextClicked and the Amount, Fee and Total properties. TollsInfoRequest
 * posts JSON and turns each reply, success or failure, into a status code and message that the
 * page reads. The remaining classes are request and response shapes, an SQLite cashier row and a
 * one-way date converter.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Input;
using IxvoLor.Demo_Classes;
using IxvoLor.Resx;
using Acr.UserDialogs;
using Newtonsoft.Json;
using RestSharp;
using RestSharp.Serializers;
using SQLite;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using static System.Convert;
using static System.DateTime;

namespace IxvoLor
{
    public partial class PayDocumentPage : ContentPage
    {
        /// <summary>
        /// Reset after every keystroke and every successful payment selection, so user activity
        /// restarts it.
        /// </summary>
        private ITimer _timer;

        /// <summary>
        /// Set once in the constructor and never raised through OnPropertyChanged; bindings read
        /// them when OnAppearing assigns the BindingContext.
        /// </summary>
        public int TitleSize { get; set; }
        public int SubTitleSize { get; set; }
        public int IndexTitleSize { get; set; }

        /// <summary>
        /// Created in the constructor; the string parameter is the pressed key text, or the payment
        /// option index for PaymentClickCommand.
        /// </summary>
        public ICommand AddCharCommand { protected set; get; }
        public ICommand DeleteCharCommand { protected set; get; }
        public ICommand PaymentClickCommand { protected set; get; }

        /// <summary>
        /// Looked up by the product's Code parsed as an integer; its Fee is charged once per paid
        /// document.
        /// </summary>
        private TollProduct _sunPassDocument { set; get; }
        private Product _documentProduct { get; set; }
        private Carrier _carrier { get; set; }
        /// <summary>
        /// Index 0 is the document number, 1 is its repeat and 2 is the licence plate; an empty
        /// field is held as a single space, which AddChar trims away and IsFieldValid treats as
        /// blank.
        /// </summary>
        public List<string> Details { set; get; }
        /// <summary>
        /// Enabled flags for the three fields; OnNextClicked turns them on one by one and only
        /// OnClearClicked turns them off again.
        /// </summary>
        public List<bool> IsActive { set; get; }
        /// <summary>
        /// Index 0 is "pay the entered document" and index 1 is "pay all pending"; Item1 says
        /// whether the option is shown and Item2 is its label, so both slots must always exist.
        /// </summary>
        public List<Tuple<bool, string>> PaymentOptions { set; get; }
        /// <summary>
        /// Three colours, one per option button; the selected index gets the highlight colour and
        /// the list is replaced rather than edited.
        /// </summary>
        public List<Color> PaymentButtonColor { set; get; }

        /// <summary>
        /// Index 0 is the amount, 1 the fee and 2 the total; lists are edited in place, so
        /// WakeUpInterface has to be called to refresh the bindings.
        /// </summary>
        public List<decimal> AmountList { set; get; }

        public bool PaymentVisible { get; set; }
        public string FeeAmountHelp { get; set; }
        public bool KeyboardVisible { get; set; }
        public bool AmountVisible { get; set; }

        private string _carrierName;
        public string CarrierName
        {
            // Interpolating a null _carrierName yields an empty string, so a missing carrier still
            // shows the prefix.
            get => $"Document Payment {_carrierName}";
            set
            {
                _carrierName = value;
                OnPropertyChanged("CarrierName");
            }
        }
        /// <summary>
        /// 0 pays the entered document and 1 pays every unpaid document; OnNextClicked maps this to
        /// the "Single" or "All" keyword.
        /// </summary>
        private int _selectedPaymentOption;

        /// <summary>
        /// 0 to 2 while fields are being typed; int.MaxValue once the inquiry has succeeded and the
        /// page is waiting for the pay press.
        /// </summary>
        private int _activeField;
        /// <summary>
        /// Field count; the field at index _maxEnabledField - 1 is the one whose Next press starts
        /// the inquiry.
        /// </summary>
        private int _maxEnabledField;

        /// <summary>
        /// Keeps the last inquiry reply, which clickPaymentButton reads again when the user
        /// switches options.
        /// </summary>
        private TollsInfoRequest _infoRequest;

        /// <summary>
        /// Currency formatting with two decimals in the current culture.
        /// </summary>
        public string Amount => $"{AmountList[0]:C2}";
        public string Fee => $"{AmountList[1]:C2}";
        public string Total => $"{AmountList[2]:C2}";
        public bool IsBalanceVisible => false;

        /// <summary>
        /// Switches the selected payment option and recomputes amount, fee and total from the
        /// stored inquiry reply. Any exception, such as a non-numeric value, an index past the
        /// colour list, or no reply yet, returns at once and leaves the timer untouched.
        /// </summary>
        private void clickPaymentButton(string value)
        {
            try
            {
                _selectedPaymentOption = int.Parse(value);

                PaymentButtonColor = new List<Color>() { Color.White, Color.White, Color.White };
                PaymentButtonColor[_selectedPaymentOption] = Color.FromHex("F3FFBD");

                // Before any inquiry DocInfoResponse is null, so this throws and the catch below
                // quietly ignores the click.
                SunPassDocData x = _infoRequest.DocInfoResponse.Data;

                // Option 0 takes the entered document's amount; any other option takes the total
                // of the whole unpaid list.
                AmountList[0] = (_selectedPaymentOption == 0) ? (decimal)x.requestedDocumentField.documentPaymentAmountField : (decimal)x.unpaidDocumentListAmountField;
                // Paying all documents charges one fee per document: with a fee of 2.00 and three
                // unpaid documents the fee is 6.00.
                AmountList[1] = (_selectedPaymentOption == 0) ? _sunPassDocument.Fee : (x.unpaidDocumentListField?.Count ?? 0) * (decimal)_sunPassDocument.Fee;
                AmountList[2] = AmountList[0] + AmountList[1];

                WakeUpInterface();
            }
            catch (Exception)
            {
                return;
            }

            // Reached only when the recalculation succeeded.
            _timer.Reset();
        }

        /// <summary>
        /// Three fields: the document number, the number again and the licence plate. The toll
        /// data and the carrier come from the product.
        /// </summary>
        public PayDocumentPage(Database database, ITimer timer, Product product)
        {
            InitializeComponent();

            _timer = timer;
            _documentProduct = product;
            // IsDocumentCarrier reads _documentProduct, so the assignment on the previous line
            // must come first; with no match _carrier stays null.
            _carrier = database.GetAllCarriers().FirstOrDefault(IsDocumentCarrier);
            // product.Code must be an integer string, otherwise int.Parse throws out of the
            // constructor.
            _sunPassDocument = database.GetTollProduct(int.Parse(product.Code));
            _infoRequest = new TollsInfoRequest();
            // Three fields, so index 2 (the licence plate) is the last one and triggers the
            // inquiry.
            _maxEnabledField = 3;

            CarrierName = _carrier?.Name;
            // The order carries the fee of the documents chosen (one fee per document), so the
            // current product has no catalogue ID and the order page keeps that fee.
            App.Initializer.CurrentProduct = new ProductLoadDetail(new Product { Name = product.Name, FeeType = product.FeeType });
            // Two hidden placeholders, so bindings to option indices 0 and 1 resolve before any
            // inquiry has run.
            PaymentOptions = new List<Tuple<bool, string>> { new Tuple<bool, string>(false, ""), new Tuple<bool, string>(false, "") };

            TitleSize = DependencyService.Get<IFontSize>().GetLargeSize();
            SubTitleSize = DependencyService.Get<IFontSize>().GetMediumSize();
            IndexTitleSize = DependencyService.Get<IFontSize>().GetSmallSize();

            AddCharCommand = new Command<string>(AddChar);
            DeleteCharCommand = new Command<string>(DeleteChar);
            PaymentClickCommand = new Command<string>(PaymentClick);

            CreateStyles();
            // Builds Details, IsActive, AmountList and the button colours; it needs buttonNext
            // from InitializeComponent and must run before the page binds.
            OnClearClicked(this, EventArgs.Empty);

            // Registers this page with the app's navigation timeout handling.
            App.Initializer.MainNavigation.PushTimeout(this);
        }

        public async void OnTappedHelp(object sender, EventArgs args)
        {
            // Opens the help screen modally for this carrier's document-payment type.
            await Navigation.PushModalAsync(new TollsHelp(_carrier.Name,SunPassType.PayDocument));
        }

        /// <summary>
        /// Builds the selected and unselected button styles under the keys ButtonStyle and
        /// ButtonStyle2. It replaces the page's whole resource dictionary, so only these two keys
        /// remain at page level.
        /// </summary>
        protected void CreateStyles()
        {
            // BUTTON SELECTED
            var selectedButtonStyle = new Style(typeof(Button))
            {
                Setters = {
                    new Setter            {
                        Property = Button.FontSizeProperty,
                        Value = DependencyService
                            .Get<IFontSize>()
                            .GetSmallSize()
                    },
                    new Setter {
                        Property = Button.TextColorProperty,
                        Value = Color.FromHex("#3a3a3a") },
                    new Setter {
                        Property = Button.BorderColorProperty,
                        Value = Color.FromHex("#d6d6d6") },
                    new Setter {
                        Property = Button.BorderWidthProperty,
                        Value = 1
                    },
                    new Setter {
                        Property = Button.BorderRadiusProperty,
                        Value = 2
                    },
                    new Setter {
                        Property = Button.FontAttributesProperty,
                        Value = FontAttributes.Bold },
                    new Setter {
                        Property = VisualElement.BackgroundColorProperty,
                        Value =Color.FromHex("e9ffe9") },
                }
            };
            // BUTTON UNSELECTED
            var unSelectedButtonStyle = new Style(typeof(Button))
            {
                Setters = {
                    new Setter            {
                        Property = Button.FontSizeProperty,
                        Value = DependencyService
                            .Get<IFontSize>()
                            .GetMediumSize()
                    },
                    new Setter {
                        Property = Button.TextColorProperty,
                        Value = Color.Black },
                     new Setter
                    {
                        Property = Button.BorderColorProperty,
                        Value = Color.FromHex("#d7d7d7")
                    },

                    new Setter
                    {
                        Property= VisualElement.BackgroundColorProperty,
                        Value = Color.Transparent
                    },
                    new Setter {
                        Property = Button.BorderWidthProperty,
                        Value = 1
                    },
                    new Setter {
                        Property = Button.BorderRadiusProperty,
                        Value = 1
                    },
                    new Setter {
                        Property = Button.FontAttributesProperty,
                        Value = FontAttributes.Bold },
                }
            };

            Resources = new ResourceDictionary();
            Resources.Add("ButtonStyle", selectedButtonStyle);
            Resources.Add("ButtonStyle2", unSelectedButtonStyle);
        }
        /// <summary>
        /// Checks only the field being edited. The alerts are not awaited, so false comes back
        /// while the message is still showing.
        /// </summary>
        protected bool IsFieldValid()
        {
            string trimmedDetail = Details[_activeField].Trim();
            // The single-space placeholder trims to empty, so an untouched field counts as blank.
            if (trimmedDetail.Length == 0)
            {
                Application.Current.MainPage.DisplayAlert(AppResource.Attention,
                    AppResource.This_field_cannot_be_blank, "OK");
                return false;
            }

            // The repeat field must match the first field after trimming both; the licence plate
            // gets only the blank check.
            if (_activeField == 1 && trimmedDetail != Details[0].Trim())
            {
                Application.Current.MainPage.DisplayAlert(AppResource.Attention, AppResource.The_Document_IDs_are_not_equal,
                    "OK");
                return false;
            }

            return true;
        }

        /// <summary>
        /// Each press does one of three things, chosen by _activeField: place the order
        /// (int.MaxValue), run the inquiry (last field), or validate and move to the next field.
        /// </summary>
        protected async void OnNextClicked(object sender, EventArgs args)
        {

            // Payment mode: the inquiry has already filled AmountList and the selected option.
            if (_activeField == int.MaxValue)
            {
                AddOrderRequest orderRequest = new AddOrderRequest
                {
                    AccountNumber = Details[0],
                    ProductMainCode = _sunPassDocument.Code,
                    Fee = AmountList[1],
                    Amount = AmountList[0],
                    HasSunPassDocuments = true,
                    LicensePlate = Details[2],
                    PaymentKeyWord = _selectedPaymentOption == 0 ? "Single" : "All"
                };

                // Replaces the main page instead of pushing onto the stack, so this page is left
                // behind.
                Application.Current.MainPage = new PlaceOrderPage(SunPassType.PayDocument, orderRequest);

                return;
            }


            if (!IsFieldValid())
                return;

            // The Next press on the licence plate field: query the service with the document
            // number and plate.
            if (_activeField == _maxEnabledField - 1)
            {
                // The loading dialog closes when the using block ends, and on the error path it is
                // also hidden before the alert.
                using (IProgressDialog loading = UserDialogs.Instance.Loading(AppResource.Requesting_Documents))
                {
                    await _infoRequest.GetDocumentsToPay(new SunPassDocsInfoRequest
                    {
                        DocumentNumber = Details[0],
                        LicensePlate = Details[2],
                        MerchantId = App.Initializer.Merchant.MerchantId,
                        TerminalId = Convert.ToString(App.Initializer.Merchant.TerminalId),
                        SerialNumber = App.Initializer.DeviceIdentifier,
                        ProductCode = _documentProduct.InquiryId,
                        CarrierName = _carrier.Name,
                        MerchantPassword = ""
                    });


                    // Status 0 and the "more than one inquiry" code both count as usable; anything
                    // else, including -1 for local failures and the not-found code, shows an error
                    // and keeps the page on the last field so Next can retry.
                    if (_infoRequest.DocInfoResponse.StatusCode != 0 && _infoRequest.DocInfoResponse.StatusCode != (int)TollMessageCodes.ThereAreMoreThanOneInquiryToBePerformedWithDocumentNumbersMatchingTheDocumentNumberInput)
                    {
                        loading.Hide();
                        string message = _infoRequest.DocInfoResponse.ErrorMessage;

                        // Posted to the main thread because this code runs after an await.
                        Device.BeginInvokeOnMainThread(() =>
                            Application.Current.MainPage.DisplayAlert(AppResource.Something_was_wrong,
                                $"{AppResource.There_was_an_error_retrieving_the_documents_from_the_server}\n\n{message}",
                                AppResource.Accept)
                            );
                    }
                    else
                    {

                        // Switches from keyboard entry to the amount and payment view, with the
                        // button now reading PAY.
                        KeyboardVisible = false;
                        AmountVisible = !KeyboardVisible;
                        PaymentVisible = true;
                        buttonNext.Text = AppResource.PAY;
                        AmountList[0] = (decimal)_infoRequest.DocInfoResponse.Data.requestedDocumentField.documentPaymentAmountField;
                        // Starts with the single-document fee; choosing "all" below replaces it
                        // with the per-document total.
                        AmountList[1] = _sunPassDocument.Fee;

                        PaymentOptions.Clear();
                        // A zero amount means the entered document has nothing left to pay, and
                        // mapAPItoUI also gives zero when the reply has no requested document.
                        if (AmountList[0] != 0M)
                        {
                            PaymentOptions.Add(new Tuple<bool, string>(true,
                                $"{AppResource.Pay_Entered_Document}\n{AppResource.Amount}: {_infoRequest.DocInfoResponse.Data.requestedDocumentField.documentPaymentAmountField:C2}")
                            );
                        }
                        else
                        {
                            // A hidden placeholder keeps the "all" option at index 1.
                            PaymentOptions.Add(new Tuple<bool, string>(false, ""));

                            Device.BeginInvokeOnMainThread(() =>
                                Application.Current.MainPage.DisplayAlert(AppResource.Message_from_the_provider,
                                    $"{AppResource.The_document_that_you_entered_has_already_been_paid}\n\n",
                                    AppResource.Accept)
                            );
                        }



                        // Offers "pay all" when there are at least two unpaid documents, or at
                        // least one while the entered document is already paid. Example: entered
                        // document paid and two others unpaid, so the option appears and is
                        // selected automatically; entered document unpaid and a list of one, so it
                        // is not offered.
                        if ((_infoRequest.DocInfoResponse.Data.unpaidDocumentListField?.Count ?? 0) > 1
                            || ((_infoRequest.DocInfoResponse.Data.unpaidDocumentListField?.Count ?? 0) > 0 && AmountList[0] == 0M)
                           )
                        {
                            PaymentOptions.Add(new Tuple<bool, string>(true,
                                $"{AppResource.Pay_ALL} ({_infoRequest.DocInfoResponse.Data.unpaidDocumentListField.Count}) {AppResource.Pending_Documents}\n" +
                                $"{AppResource.Amount}: {_infoRequest.DocInfoResponse.Data.unpaidDocumentListAmountField:C2}")
                            );

                            if (AmountList[0] == 0M)
                            {
                                // With nothing due on the entered document, "all" is the only
                                // payable choice, so it is selected, which also sets the
                                // per-document fee total.
                                clickPaymentButton("1");
                            }
                        }
                        else
                        {
                            PaymentOptions.Add(new Tuple<bool, string>(false, ""));

                            // Nothing is payable, so the page stays in lookup mode.
                            if (AmountList[0] == 0M)
                            {
                                KeyboardVisible = true;
                                AmountVisible = !KeyboardVisible;
                                PaymentVisible = false;
                                buttonNext.Text = AppResource.Get_Documents;
                                WakeUpInterface();
                                return;
                            }
                        }


                        // Example: amount 25.00 plus fee 1.50 gives 26.50; after an automatic
                        // "all" selection this repeats the same sum.
                        AmountList[2] = AmountList[0] + AmountList[1];
                        FeeAmountHelp = $"{AppResource.A_convenience_fee_of} {_sunPassDocument.Fee:C2} {AppResource.will_be_added_per_document_to_pay}.";


                        // Stores the inquiry reference app-wide so that later order handling can
                        // use it.
                        App.Initializer.InquiryReferenceNumber =
                            _infoRequest.DocInfoResponse.Data.purchaseIdField;

                        WakeUpInterface();

                        // From here on the next Next press builds the order.
                        _activeField = int.MaxValue;
                    }
                }

            }
            else
            {
                // Math.Min keeps the index on the last field even if it is already there.
                _activeField = Math.Min(_activeField + 1, _maxEnabledField - 1);

                IsActive[_activeField] = true;

                // On reaching the licence plate field the button changes to the inquiry label.
                if (_activeField == _maxEnabledField - 1)
                {
                    buttonNext.Text = AppResource.Get_Documents;
                }

                WakeUpInterface();
            }


        }
        /// <summary>
        /// Returns the page to entry on the first field with option 0 highlighted, replacing
        /// Details, IsActive and AmountList with new lists. PaymentOptions is left as it is; it is
        /// set in the constructor and rebuilt by a usable inquiry.
        /// </summary>
        protected void OnClearClicked(object sender, EventArgs args)
        {
            _activeField = 0;
            _selectedPaymentOption = 0;

            PaymentButtonColor = new List<Color>() { Color.White, Color.White, Color.White };
            PaymentButtonColor[_selectedPaymentOption] = Color.FromHex("F3FFBD");
            buttonNext.Text = AppResource.Next;
            PaymentVisible = false;
            KeyboardVisible = true;
            AmountVisible = !KeyboardVisible;

            IsActive = new List<bool>() { true, false, false };
            // A single space per field stands for empty input; see AddChar and DeleteChar.
            Details = new List<string>() { " ", " ", " " };
            AmountList = new List<decimal>() { 0M, 0M, 0M };

            WakeUpInterface();
        }
        /// <summary>
        /// Raises change notifications for every bound property at once, because the lists are
        /// mutated in place and Amount, Fee and Total are computed from AmountList.
        /// </summary>
        private void WakeUpInterface()
        {
            OnPropertyChanged("IsActive");
            OnPropertyChanged("Details");
            OnPropertyChanged("PaymentVisible");
            OnPropertyChanged("PaymentOptions");
            OnPropertyChanged("FeeAmountHelp");
            OnPropertyChanged("KeyboardVisible");
            OnPropertyChanged("AmountVisible");
            OnPropertyChanged("AmountList");
            OnPropertyChanged("PaymentButtonColor");
            OnPropertyChanged("Amount");
            OnPropertyChanged("Fee");
            OnPropertyChanged("Total");
        }

        protected override void OnAppearing()
        {
            base.OnAppearing();
            // The page binds to itself, and this is set again each time it appears.
            BindingContext = this;
        }

        /// <summary>
        /// Rebuilds the main grid on each size change: in portrait two rows split 70/30 with the
        /// keyboard in the bottom row, in landscape two columns split 60/40 with the keyboard on
        /// the right. Example: 600 wide by 1000 high is portrait.
        /// </summary>
        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);

            bool isPortrait = height > width;

            // Cleared first because this runs on every size change and would otherwise keep adding
            // definitions.
            gridMainFrame.ColumnDefinitions.Clear();
            gridMainFrame.RowDefinitions.Clear();

            if (isPortrait)
            {
                gridMainFrame.RowDefinitions.Add(new RowDefinition
                {
                    Height = new GridLength(70, GridUnitType.Star)
                });
                gridMainFrame.RowDefinitions.Add(new RowDefinition
                {
                    Height = new GridLength(30, GridUnitType.Star)
                });

                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition
                {
                    Width = new GridLength(100, GridUnitType.Star)
                });
                keyboard.Orientation = Orientation.Portrait;
                Grid.SetColumn(keyboard, 0);
                Grid.SetRow(keyboard, 1);

            }
            else
            {
                gridMainFrame.RowDefinitions.Add(new RowDefinition
                {
                    Height = new GridLength(100, GridUnitType.Star)
                });


                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition
                {
                    Width = new GridLength(60, GridUnitType.Star)
                });

                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition
                {
                    Width = new GridLength(40, GridUnitType.Star)
                });
                keyboard.Orientation = Orientation.Lanscape;
                Grid.SetColumn(keyboard, 1);
                Grid.SetRow(keyboard, 0);
            }

            // Lets the toolbar helper adjust the root layout to the same orientation.
            RotationHelper.FixToolBar(isPortrait, rootLayout);
        }

        /// <summary>
        /// Predicate for FirstOrDefault in the constructor: the carrier whose ID matches the
        /// product's CarrierId.
        /// </summary>
        private bool IsDocumentCarrier(Carrier carrier)
        {
            return carrier.ID == _documentProduct.CarrierId;
        }

        private void AddChar(string value)
        {
            // Trimming drops the single-space placeholder before appending, so " " followed by "7"
            // becomes "7" rather than " 7".
            Details[_activeField] = Details[_activeField].Trim();
            Details[_activeField] += value;
            OnPropertyChanged("Details");
            _timer.Reset();
        }

        /// <summary>
        /// "CLR" empties the field and any other key removes its last character; an empty result is
        /// stored back as a single space. Example: "AB" becomes "A", then the single space.
        /// </summary>
        private void DeleteChar(string value)
        {
            if (value == "CLR")
            {
                Details[_activeField] = "";
            }
            else if (Details[_activeField].Length > 0)
            {
                Details[_activeField] = Details[_activeField].Substring(0, Details[_activeField].Length - 1);
            }

            if (Details[_activeField].Length == 0)
            {
                Details[_activeField] = " ";
            }

            OnPropertyChanged("Details");
            _timer.Reset();
        }

        /// <summary>
        /// Command handler that forwards the option index to clickPaymentButton.
        /// </summary>
        private void PaymentClick(string value)
        {
            clickPaymentButton(value);
        }
    }

    /// <summary>
    /// Runs the document and transponder inquiries and keeps the latest reply of each in a property
    /// for the caller to read after awaiting. In live mode, network and parse failures are caught
    /// and stored as a reply with status -1 and the exception message.
    /// </summary>
    public class TollsInfoRequest
    {
        public SunPassTransInfoResponse TransInfoResponse { get; set; }
        public SunPassDocsInfoResponse DocInfoResponse { get; set; }

        public async Task GetDocumentsToPay(SunPassDocsInfoRequest request)
        {
            // Demo mode returns a prepared reply and makes no network call.
            if (App.Initializer.Preferences.Get<bool>(Preference.DemoMode))
            {
                DocInfoResponse = await DemoTollPage.DemoSunpassDocumentInfoRequestResponse();
                return;
            }

            using (var client = new WebClient())
            {
                try
                {
                    client.Headers.Add(HttpRequestHeader.ContentType, "text/json");

                    // Posts the request serialized with Json.NET and waits for the response body
                    // as a string.
                    var dataString
                       = await client.UploadStringTaskAsync(new Uri("https://api.tolls.example/api/v2/tolls/inquiry/document/"), "POST", JsonConvert.SerializeObject(request));


                    TollDocumentInquiryResponse response = JsonConvert.DeserializeObject<TollDocumentInquiryResponse>(dataString);


                    // Treated as an error when the code is not success, "more than one inquiry" or
                    // "document not found", or when the reply has no parameters at all.
                    if ((response.ResponseCode != 0 && (response.ResponseCode != (int)TollMessageCodes.ThereAreMoreThanOneInquiryToBePerformedWithDocumentNumbersMatchingTheDocumentNumberInput)
                            && (response.ResponseCode != (int)TollMessageCodes.DocumentNotFound)) ||
                        response.ResponseParameters == null)
                    {
                        // A success-type code without parameters becomes -1 so the page still
                        // rejects it; other codes pass through. Example: code 0 with null
                        // parameters gives -1 and a message made only of the description.
                        DocInfoResponse = new SunPassDocsInfoResponse
                        {
                            StatusCode = response.ResponseParameters == null
                                         && (response.ResponseCode == 0 || response.ResponseCode == (int)TollMessageCodes.ThereAreMoreThanOneInquiryToBePerformedWithDocumentNumbersMatchingTheDocumentNumberInput)
                                ? -1
                                : response.ResponseCode,
                            ErrorMessage = response.ResponseDescription + ". \n\n"
                                           + response.ResponseParameters?.MessageFromTollAuthority
                        };

                        return;
                    }

                    // "Document not found" with parameters present gets a fixed message; its
                    // status code still makes the page show an error.
                    if (response.ResponseCode == (int)TollMessageCodes.DocumentNotFound)
                    {
                        DocInfoResponse = new SunPassDocsInfoResponse
                        {
                            StatusCode = response.ResponseCode,
                            ErrorMessage = "Invalid Document"
                        };

                        return;
                    }

                    // Reached only with a success or "more than one inquiry" code and non-null
                    // parameters.
                    DocInfoResponse = mapAPItoUI(response);

                }
                catch (Exception ex)
                {
                    DocInfoResponse = new SunPassDocsInfoResponse
                    {
                        StatusCode = -1,
                        ErrorMessage = ex.Message
                    };
                }
            }

        }
        /// <summary>
        /// Copies the service reply into the shape the page reads, turning decimal amounts into
        /// doubles. Its caller guarantees ResponseParameters is not null, and the unpaid list is
        /// read for Count, so it must be present too. With no requested document the id is empty
        /// and the amount 0.0, which the page handles as already paid.
        /// </summary>
        private SunPassDocsInfoResponse mapAPItoUI(TollDocumentInquiryResponse APIDocInfoResponse)
        {
            return new SunPassDocsInfoResponse()
            {
                StatusCode = APIDocInfoResponse.ResponseCode,
                Count = APIDocInfoResponse.ResponseParameters.UnpaidDocuments.Count,
                Data = new SunPassDocData()
                {
                    purchaseIdField = APIDocInfoResponse.ResponseParameters.InquiryReferenceNumber,
                    requestedDocumentField = new RequestedDocumentField()
                    {
                        documentIdField = APIDocInfoResponse.ResponseParameters.RequestedDocument != null
                                ? APIDocInfoResponse.ResponseParameters.RequestedDocument.DocumentNumber
                                : ""
                        ,
                        documentPaymentAmountField = APIDocInfoResponse.ResponseParameters.RequestedDocument != null
                                ? (double)APIDocInfoResponse.ResponseParameters.RequestedDocument.Amount
                                : 0.0
                    },
                    unpaidDocumentListField = GetListUnpaidDocument(APIDocInfoResponse.ResponseParameters.UnpaidDocuments),
                    unpaidDocumentListAmountField = (double)APIDocInfoResponse.ResponseParameters.UnpaidDocumentsTotalAmount,
                    responseMessageField = APIDocInfoResponse.ResponseParameters.MessageFromTollAuthority,
                    timestampField = DateTime.Now,
                    responseCodeField = APIDocInfoResponse.ResponseCode,
                    responseDescriptionField = APIDocInfoResponse.ResponseDescription,
                    referenceNumberField = APIDocInfoResponse.ResponseParameters.TransactionId
                }
            };
        }
        /// <summary>
        /// Converts each unpaid document to its page form, keeping order; an empty input gives an
        /// empty list.
        /// </summary>
        private IList<UnpaidDocumentListField> GetListUnpaidDocument(List<TollDocument> unpaidDocuments)
        {
            List<UnpaidDocumentListField> lstResult = new List<UnpaidDocumentListField>();
            foreach (var row in unpaidDocuments)
            {
                lstResult.Add(new UnpaidDocumentListField()
                {
                    documentIdField = row.DocumentNumber,
                    documentPaymentAmountField = (double)row.Amount
                });
            }

            return lstResult;
        }

        /// <summary>
        /// Same pattern as GetDocumentsToPay, but the reply is deserialized directly with no status
        /// mapping; failures become ResponseCode -1 with the exception message.
        /// </summary>
        public async Task GetTransponderBalance(SunPassTransInfoRequest request)
        {
            if (App.Initializer.Preferences.Get<bool>(Preference.DemoMode))
            {
                TransInfoResponse = await DemoTollPage.DemoSunpassTransporderInfoRquestResponse();
                return;
            }
            using (var client = new WebClient())
            {
                try
                {
                    client.Headers.Add(HttpRequestHeader.ContentType, "text/json");

                    var dataString
                        =await client.UploadStringTaskAsync(new Uri("https://api.tolls.example/api/v2/tolls/inquiry/transponder/"), "POST", JsonConvert.SerializeObject(request));

                    TransInfoResponse = JsonConvert.DeserializeObject<SunPassTransInfoResponse>(dataString);

                }
                catch (Exception ex)
                {
                    TransInfoResponse = new SunPassTransInfoResponse
                    {
                        ResponseCode = -1,
                        ResponseDescription = ex.Message
                    };
                }

            }
        }
    }

    /// <summary>
    /// Posted as JSON for the document inquiry; the merchant, terminal, serial number and password
    /// values the page sets come from PosCredentials.
    /// </summary>
    public class SunPassDocsInfoRequest : PosCredentials
    {
        public string LicensePlate { get; set; }
        public string DocumentNumber { get; set; }
        public string ProductCode { get; set; }
        public string CarrierName { get; set; }
    }

    public class RequestedDocumentField
    {
        public string documentIdField { get; set; }
        public double documentPaymentAmountField { get; set; }
    }

    public class UnpaidDocumentListField
    {
        public string documentIdField { get; set; }
        public double documentPaymentAmountField { get; set; }
    }

    /// <summary>
    /// Built by mapAPItoUI; referenceNumberField takes the transaction id and purchaseIdField the
    /// inquiry reference number.
    /// </summary>
    public class SunPassDocData
    {
        public string purchaseIdField { get; set; }
        public RequestedDocumentField requestedDocumentField { get; set; }
        public IList<UnpaidDocumentListField> unpaidDocumentListField { get; set; }
        public double unpaidDocumentListAmountField { get; set; }
        public string responseMessageField { get; set; }
        public DateTime timestampField { get; set; }
        public int responseCodeField { get; set; }
        public string responseDescriptionField { get; set; }
        public int referenceNumberField { get; set; }
    }

    /// <summary>
    /// On the live error paths Data stays null and only StatusCode and ErrorMessage are set, with
    /// -1 for local failures.
    /// </summary>
    public class SunPassDocsInfoResponse
    {
        public SunPassDocData Data { get; set; }
        public int Count { get; set; }
        public int StatusCode { get; set; }
        public string ErrorMessage { get; set; }
    }

    public class ExecuteOrderRequest
    {
        public int OrderNumber { get; set; }
        public string SerialNumber { get; set; }
        public int MerchantId { get; set; }
        public int TerminalId { get; set; }
        public string CashierNumber { get; set;  }
        public string SoftwareVersion { get; set; }
        public DateTime UpdateDate { get; set; }
    }

    public class ExecuteOrderResponse : CommandResponse
    {

    }

    public class TerminalReleaseDetail
    {
        public int MerchantId { get; set; }
        public int TerminalId { get; set; }
        public int CanReleaseOrders { get; set; }
        public decimal Tax { get; set; }
    }

    /// <summary>
    /// SQLite table row: ID is an auto-incremented key, and the unique constraint on Number makes
    /// the database reject a second cashier with the same number.
    /// </summary>
    public class Cashier
    {
        [PrimaryKey, AutoIncrement]
        public int ID { get; set; }
        [Unique]
        public string Number { get; set; }
        public string Name { get; set; }
    }

    /// <summary>
    /// One-way binding converter that reads a compact year, year-month or year-month-day string in
    /// the invariant culture and shows it as yyyy-MM-dd, with missing month or day parts becoming
    /// the first. Input that is not a string or does not parse gets a fixed fallback value.
    /// </summary>
    public class DateConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            string[] formats = { "y","yy","yyyy", "yyyy", "yyyyMM", "yyyyMMdd" };

            if (DateTime.TryParseExact(value as string, formats, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, out var result))
            {
                return result.ToString("yyyy-MM-dd");
            }
            return "2016-01-01";
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // Only string-to-display conversion is supported, so a two-way binding that writes
            // back throws here.
            throw new NotImplementedException();
        }
    }

}
