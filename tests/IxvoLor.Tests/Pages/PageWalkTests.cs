/*
 * Walks every page the app's navigation reaches, inside one PageHost.Run. Each page is built from
 * the terminal's data as its caller would build it, opened through PageHost.Open, and checked for
 * its expected texts among the visible ones. The shared inputs are prepared once before the walk:
 * the biller with its payment options, an order, a SIM activation, the current product and a
 * merchant invoice. A page that throws or misses a text is recorded rather than failing at once,
 * so the single assert at the end reports every failing page from one run.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Xamarin.Forms;
using Xunit;

namespace IxvoLor.Tests.Pages
{
    using App = IxvoLor.App;

    /// <summary>
    /// Derives from PageTests, which carries the app host collection attribute.
    /// </summary>
    public class PageWalkTests : PageTests
    {
        /// <summary>
        /// Every page the app's navigation reaches, built as its caller builds it from the
        /// terminal's data, opens and shows what its code puts on it.
        /// </summary>
        [Fact]
        public void EveryPageOpensAndShowsItsData() => PageHost.Run(app =>
        {
            // The database and timeout timer come from App.Initializer after PageHost.Run has run
            // the updaters, so the products, billers and merchant read below are the terminal's
            // data.
            var db = App.Initializer.Database;
            var timer = App.Initializer.TimeoutTimer;
            // Looks a product up by code; the page builders below call it only when their page is
            // reached in the loop.
            Product P(string code) => db.GetProductByCode(code);
            // Single throws unless exactly one biller has this short name, so a change in the
            // terminal's data stops the test before any page opens.
            var biller = db.GetBillers().Single(b => b.ShortName == "FPLELEC");
            // Payment options are read separately and attached, so BPAccountPage and
            // BPExtraDetails get the biller with them as their caller passes it.
            biller.PaymentOptions = db.GetPaymentOptionsForBiller(biller.ID).ToList();
            // One order serves several pages; ExtraDetailsPage is expected to show its Amount of
            // 10 as $10.00.
            var order = new AddOrderRequest { ProductMainCode = "301001", PhoneNumber = "3055550100", Amount = 10 };
            // Feeds the port-in and review pages; ActivationReviewInfo is expected to show the old
            // account password SECRET as ••••ET, only its last two characters.
            var sim = new SimActivationOrder { ProductMainCode = "306002", SimNumber = "890141032111185107", PortInAfterActivate = true, FirstName = "ANA", OldAccountPassword = "SECRET" };
            // Set before the walk for the pages that read App.Initializer.CurrentProduct instead
            // of taking a product.
            App.Initializer.CurrentProduct = new ProductLoadDetail(P("306002"));
            var merchant = App.Initializer.Merchant;
            // Invoices of the last 30 days; the invoice details page gets the same start date.
            var from = DateTime.Now.AddDays(-30);
            var invoices = new MerchantBilling().GetMerchantInvoices(from, DateTime.Now);
            // Runs the main thread's work until the request completes, so whatever it posts back
            // runs before Result is read.
            PageHost.RunUntil(() => invoices.IsCompleted);
            // First throws if no invoice falls in the range.
            var invoice = invoices.Result.Data.Invoices.First();

            // Each entry holds a name for the report, a builder that makes the page only when the
            // loop reaches it, and the texts its visible content must include. An empty array only
            // checks that the page opens without throwing.
            var walk = new List<(string Name, Func<Page> Open, string[] Shows)>
            {
                ("HomePage", () => app.MainPage, new[] { "Wireless Top-Up", "Search" }),
                ("CarriersAndProductsPage", () => new CarriersAndProductsPage(ProductType_Old.DomesticTopup, "Wireless Top-Up"), new[] { "Wireless Top-Up", "Show Providers" }),
                ("CardTypePage", () => new CardTypePage(), new[] { "SELECT THE CARD TYPE", "Pinless Cards" }),
                ("ProductSelectPage", () => new ProductSelectPage(new PinlessTopUp(db), "Pinless Cards"), new[] { "Pinless Cards" }),
                ("PurchaseDetailsPage", () => new PurchaseDetailsPage(P("301001")), new[] { "ATT PREPAID REFILL" }),
                ("ExtraDetailsPage", () => new ExtraDetailsPage(P("301001"), order), new[] { "ATT PREPAID REFILL", "$10.00" }),
                ("PlaceOrderPage", () => new PlaceOrderPage(null, order), new[] { "ATT PREPAID REFILL" }),
                ("PromotionsPage", () => new PromotionsPage(), new string[0]),
                ("SelectCountryPage", () => new SelectCountryPage(timer), new[] { "Mexico", "Guatemala" }),
                ("GeneralSearchPage", () => new GeneralSearchPage("", timer), new[] { "ATT PREPAID REFILL", "FLORIDA POWER AND LIGHT" }),
                ("BPCategoriesPage", () => new BPCategoriesPage(), new[] { StringValue.SelectCategory }),
                ("BPSelectBillerPage", () => new BPSelectBillerPage("UTIL", timer, "Utilities"), new[] { "Utilities", "FLORIDA POWER AND LIGHT" }),
                ("BPAccountPage", () => new BPAccountPage(biller, timer), new[] { "FLORIDA POWER AND LIGHT", "Account" }),
                ("BPExtraDetails", () => new BPExtraDetails(biller, timer, order), new string[0]),
                ("SunPassPage", () => new SunPassPage(db, timer), new string[0]),
                ("ReplenishPage", () => new ReplenishPage(db, timer, P("305001")), new[] { "Replenish Transponder SUNPASS" }),
                ("PayDocumentPage", () => new PayDocumentPage(db, timer, P("305002")), new[] { "Document Payment SUNPASS" }),
                ("TollsHelp", () => new TollsHelp("SUNPASS"), new string[0]),
                ("PlansInquiryPage", () => new PlansInquiryPage(db, timer), new string[0]),
                ("ActivationGeneralInfo", () => new ActivationGeneralInfo(P("306002")), new[] { "BLACK WIRELESS SIM ACTIVATION", "Sim Number (ICCID) or EZ Code" }),
                ("ActivationGeneralInfoATT", () => new ActivationGeneralInfoATT(P("306001")), new[] { "ATT SIM ACTIVATION" }),
                ("ActivationPortInPage", () => new ActivationPortInPage(sim), new[] { "Contact First Name" }),
                ("ActivationPortInPageATT", () => new ActivationPortInPageATT(sim), new[] { "Contact First Name" }),
                ("ActivationReviewInfo", () => new ActivationReviewInfo(sim), new[] { "Sim Number(ICCID):", "890141032111185107", "••••ET" }),
                ("ActivationReviewInfoATT", () => new ActivationReviewInfoATT(sim), new[] { "Sim:", "First Name: ANA" }),
                ("ProductInfo", () => new IxvoLor.Pages.Prepaid.ProductInfo(new ProductLoadDetail(P("301001"))), new[] { "BACK" }),
                ("PendingOrdersPage", () => new PendingOrdersPage(timer), new string[0]),
                ("OrdersToReleasePage", () => new OrdersToReleasePage(new List<PendingOrder> { new PendingOrder() }, timer), new string[0]),
                ("AuthorizationPage", () => new AuthorizationPage("Cashier Number or Password", 0, false, true, true), new[] { "Cashier Number or Password" }),
                ("SettingsPage", () => new SettingsPage(), new[] { "Information" }),
                ("InformationPage", () => new InformationPage(null), new[] { merchant.TerminalId.ToString(), merchant.MerchantId.ToString(), "Billing" }),
                ("MerchantInvoicesPage", () => new MerchantInvoicesPage(), new string[0]),
                ("MerchantInvoicesDetailsPortraitPage", () => new MerchantInvoicesDetailsPortraitPage(invoice, from, DateTime.Now), new[] { invoice.InvoiceNumber.ToString() }),
                ("ReportsPage", () => new ReportsPage("1234"), new string[0]),
                ("CashiersPage", () => new CashiersPage(db), new[] { " Next " }),
                ("MerchantCatalogPage", () => new MerchantCatalogPage(timer), new string[0]),
                ("AdditionalSettings", () => new AdditionalSettings(), new[] { "Additional Settings", merchant.Tax.ToString("n2") + " %" }),
                ("FeesAndTaxesConfigPage", () => new FeesAndTaxesConfigPage((a, t) => { }, EAmountType.Percent, merchant.Tax, "Tax rate"), new[] { "Tax rate", merchant.Tax.ToString("n2") + " %" }),
                ("AssignTaxPage", () => new AssignTaxPage(), new[] { "Example: If your sales tax is 7%, enter 7.00% " }),
                ("PrinterConfiguration", () => new PrinterConfiguration(), new string[0]),
                ("Registration", () => App.Initializer.GetRegistrationController.ContinueRegistration(), new string[0]),
                ("ErrorPage", () => new ErrorPage("No connection"), new[] { "No connection" }),
            };

            // One message per failing page.
            var failures = new List<string>();
            foreach (var (name, open, shows) in walk)
            {
                try
                {
                    // Built inside the try, so a constructor that throws is reported like a page
                    // that fails to open.
                    var page = open();
                    // Makes the page the main page, sends disappearing to the previous one, lays
                    // it out at screen size and settles.
                    var texts = PageHost.Open(page);
                    // Texts is re-read on every check, so the comparison below uses the last texts
                    // read. A timeout is swallowed because the missing texts are reported together
                    // with what the page does show.
                    try
                    {
                        // A page that loads its data off the main thread shows it a moment later.
                        PageHost.RunUntil(() => shows.All((texts = PageHost.Texts(page)).Contains));
                    }
                    catch (TimeoutException)
                    {
                    }
                    // Exact match: each expected string must equal one whole text, not be part of
                    // one.
                    var missing = shows.Where(s => !texts.Contains(s)).ToList();
                    if (missing.Count > 0)
                    {
                        // Lists the missing texts, then every visible text joined by " | ".
                        failures.Add(name + " does not show " + string.Join(", ", missing) + " (shows " + string.Join(" | ", texts) + ")");
                    }
                }
                catch (Exception e)
                {
                    // Records the full exception text and moves on to the next page.
                    failures.Add(name + " throws " + e);
                }
            }
            // All failures, one per line, form the message.
            Assert.True(failures.Count == 0, string.Join("\n", failures));
        });
    }
}
