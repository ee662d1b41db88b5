using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using Acr.UserDialogs;
using Newtonsoft.Json;
using PerpetualEngine.Storage;
using RestSharp;
using Xamarin.Forms;

namespace IxvoLor
{
    /// <summary>
    /// The app's state and services, held in App.Initializer: the database and its merchant row,
    /// the stored preferences, the page history with the inactivity timer, what the clerk is
    /// selling now, and the updaters that bring the terminal's data from the servers. Values of
    /// the device come from its DependencyService implementations.
    /// </summary>
    public class Initializer
    {
        /// <summary>
        /// The product types downloaded by an update, each into its own tables.
        /// </summary>
        private static readonly ProductType_Old[] UpdatedProductTypes =
        {
            ProductType_Old.DomesticTopup,
            ProductType_Old.InternationalTopup,
            ProductType_Old.Pinless,
            ProductType_Old.LongDistance,
            ProductType_Old.SunPass,
            ProductType_Old.DirectTv,
        };

        private RegistrationController _registrationController;

        /// <summary>
        /// Opens the database and loads the merchant row. A merchant with no serial number takes
        /// the device identifier; one left blank there is entered by hand.
        /// </summary>
        public Initializer()
        {
            Preferences = SimpleStorage.EditGroup("Preferences");
            Database = new Database();
            Merchant = Database.GetMerchantDetails();
            if (string.IsNullOrEmpty(Merchant.SerialNumber))
            {
                Merchant.SerialNumber = DependencyService.Get<IDeviceIdentifier>().GetDeviceIdentifier();
                Database.SaveMerchantDetails(Merchant);
            }

            TimeoutTimer = new TimerTimeout(DateTime.Now);
            MainNavigation = new NavigationStack(TimeoutTimer);
            ImageUpdates = new ImageUpdate(Database);
            MerchantUpdates = new MerchantUpdate();
        }

        public Database Database { get; }
        public Merchant Merchant { get; }
        public SimpleStorage Preferences { get; }
        public NavigationStack MainNavigation { get; }
        public ITimer TimeoutTimer { get; }
        public ImageUpdate ImageUpdates { get; }
        public MerchantUpdate MerchantUpdates { get; }

        /// <summary>
        /// The product being sold, with the amount and phone entered for it.
        /// </summary>
        public ProductLoadDetail CurrentProduct { get; set; }
        public decimal SelectedAmount { get; set; }

        /// <summary>
        /// Reference of the last toll or plans inquiry, sent with the order that follows it.
        /// </summary>
        public string InquiryReferenceNumber { get; set; } = "";
        public string PlansPhone { get; set; } = "";
        public string PlansZipCode { get; set; } = "";
        public string LastEmailEntered { get; set; } = "";

        public string UIlanguage { get; set; } = "en-US";

        public string VersionNumber => DependencyService.Get<IDeviceIdentifier>().GetApplicationVersion();

        /// <summary>
        /// The terminal's serial number, sent with every request; empty until one is known.
        /// </summary>
        public string DeviceIdentifier => Merchant.SerialNumber;

        /// <summary>
        /// When a server asked for the next update (UpdateNeeded of its replies); kept in the
        /// preferences so a restart does not lose it.
        /// </summary>
        public DateTime UpdateDateTime
        {
            get => Preferences.Get(Preference.UpdateDateTime, DateTime.MinValue);
            set => Preferences.Put(Preference.UpdateDateTime, value);
        }

        public bool IsRegistered => Preferences.Get(Preference.IsRegistered, false);

        public bool IsRunningOnClover => DependencyService.Get<IClover>().IsRunningClover();

        /// <summary>
        /// Whether the register device is on a terminal plan, as its merchant service last
        /// reported; null until it has.
        /// </summary>
        public bool? IsCloverTerminal { get; set; }

        /// <summary>
        /// Asks the register device whether its merchant is on a terminal plan; false when the
        /// device has no merchant information.
        /// </summary>
        public async Task<bool> IsCloverTerminalPlan()
        {
            var merchantInfo = await DependencyService.Get<IIntentResults>().GetMerchantInformation();
            return merchantInfo?.IsTerminalPlan ?? false;
        }

        /// <summary>
        /// Tolls and bill payment are enabled when the last update brought their products.
        /// </summary>
        public bool TollsEnabled => Database.IsTollsEnabled();
        public bool BillPaymentEnabled => Database.IsBillPaymentEnabled();

        public bool ApplyTaxRate => Preferences.Get(Preference.ApplySalesTax, false);
        public bool ShowProductsCodeOnImages => Preferences.Get(Preference.ProductsCodeOnImages, false);

        /// <summary>
        /// The kind of terminal requests come from: the register device on a terminal plan
        /// (CloverFree) or not (CloverPaid), otherwise an Android terminal (Pax).
        /// </summary>
        public static string GetSystemType()
        {
            if (!App.Initializer.IsRunningOnClover)
            {
                return ESystemType.Pax.ToString();
            }
            return (App.Initializer.IsCloverTerminal ?? false) ? ESystemType.CloverFree.ToString() : ESystemType.CloverPaid.ToString();
        }

        public EAppSource Source()
        {
            return IsRunningOnClover ? EAppSource.PpmClover : EAppSource.PpmAndroid;
        }

        /// <summary>
        /// The registration wizard of this device, with the state saved by the last step: on the
        /// register device the merchant is created the same day, elsewhere the terminal is
        /// registered as a lead.
        /// </summary>
        public RegistrationController GetRegistrationController
        {
            get
            {
                if (_registrationController == null)
                {
                    _registrationController = IsRunningOnClover ? (RegistrationController)new RegistrationCloverAchSameDay() : new RegistrationSimple();
                    var state = Preferences.Get<string>(Preference.RegistrationController);
                    if (state != null)
                    {
                        JsonConvert.PopulateObject(state, _registrationController);
                    }
                }
                return _registrationController;
            }
        }

        /// <summary>
        /// Brings the terminal's data from the servers: the merchant catalog, the billers, the
        /// products of every type with their groupers, their images, the top sellers; then
        /// records the update time. The silent update (no popups, the one at start) skips a terminal
        /// updated today unless forced or the update a server asked for is due; the callers that
        /// show popups (timers, a caller's APPUPDATE) have decided to update. showPopups shows
        /// each step in a loading dialog.
        /// In demo mode nothing is downloaded. Ends on the home page unless an intent started
        /// the app; a START intent's page is built again after the first download.
        /// </summary>
        public async Task RunUpdaters(bool forceUpdate = false, bool showPopups = true)
        {
            if (Preferences.Get(Preference.DemoMode, false))
            {
                await Demo_Classes.DemoInitializer.RunUpdaters(forceUpdate);
                return;
            }

            var firstDownload = Merchant.LastUpdate == DateTime.MinValue;
            var updateAsked = DateTime.Now > UpdateDateTime && UpdateDateTime > Merchant.LastUpdate;
            if (!forceUpdate && !showPopups && Merchant.LastUpdate.Date == DateTime.Today && !updateAsked)
            {
                return;
            }

            using (var loading = showPopups ? UserDialogs.Instance.Loading("Updating terminal...") : null)
            {
                void Step(string title)
                {
                    if (loading != null)
                    {
                        loading.Title = title;
                    }
                }

                Step("Updating Merchant...");
                await new MerchantCatalogUpdate(Database).UpdateCatalog(Merchant.SerialNumber, Merchant.MerchantId.ToString(), Merchant.TerminalId.ToString());

                Step("Updating Billers...");
                await UpdateBillers();

                Step("Updating Products...");
                var productUpdate = new ProductUpdate(Database, Merchant.MerchantId);
                var images = new List<ProdImageDetails>();
                foreach (var productType in UpdatedProductTypes)
                {
                    images.AddRange(await productUpdate.UpdateProductType(productType));
                }
                await productUpdate.UpdateProductGroupers();

                Step("Downloading Images...");
                await ImageUpdates.DownloadImages(images.ToArray());
                await ImageUpdates.DownloadCarrierImages();
                await ImageUpdates.DownloadGroupersImages();

                Step("Updating Terminal...");
                await productUpdate.UpdateSalesIndexes();

                Step("Saving Details...");
                Merchant.LastUpdate = DateTime.Now;
                Database.SaveMerchantDetails(Merchant);
            }

            if (App.IntentAction == null)
            {
                Application.Current.MainPage = new HomePage();
            }
            else if (firstDownload && App.IntentAction.ToUpper() == "START")
            {
                // The start page was built before there was a catalog.
                ((App)Application.Current).ProcessStartIntent(App.IntentProductCommand);
            }
        }

        /// <summary>
        /// Replaces the stored billers (with their payment options) and adds the categories the
        /// server lists. The stored ones stay when the server cannot be reached.
        /// </summary>
        private async Task UpdateBillers()
        {
            try
            {
                var request = new RestRequest(NetworkResources.BillPaymentAddress, Method.POST);
                request.AddHeader("Content-Type", "application/json");
                request.AddJsonBody(new BaseRequest());
                var response = await MRestClient.BsApiClient().ExecuteTaskAsync(request);
                if (response.IsSuccessful())
                {
                    var billPayment = JsonConvert.DeserializeObject<BillPaymentResponse>(response.Content);
                    Database.SaveBPCategories(billPayment.Categories);
                    Database.RemoveAllBillers();
                    await Database.SaveBPBillersList(billPayment.Billers);
                }
            }
            catch (Exception)
            {
                // It is OK if we are unable to update the billers; the stored ones are used.
            }
        }
    }

    /// <summary>
    /// Reply of the bill payment service: the categories and the billers with their payment
    /// options.
    /// </summary>
    public class BillPaymentResponse
    {
        public List<BPCategories> Categories { get; set; }
        public List<BPBillerDetails> Billers { get; set; }
        public int Status { get; set; }
        public string ErrorMessage { get; set; }
    }
}
