// Stands for the data behind the company's web services: the seed they start from (seed.json) and
// what changes as the app uses them (DIR/state.json), plus the outbox where e-mails, text messages
// and bank micro-debits go instead of leaving the machine (DIR/outbox.jsonl, one JSON object a line).
using System.Globalization;
using System.Text.Json;
using System.Text.Json.Nodes;
using System.Text.Json.Serialization;

namespace Server
{
    public class Seed
    {
        public int FirstOrderNumber { get; set; }
        public int FirstMerchantId { get; set; }
        public int FirstTerminalId { get; set; }
        public List<string> OAuthClients { get; set; }
        public List<Country> Countries { get; set; }
        public List<CarrierRow> Carriers { get; set; }
        public List<Merchant> Merchants { get; set; }
        public List<SeedProduct> Products { get; set; }
        public List<Grouper> Groupers { get; set; }
        public List<string> SalesIndex { get; set; }
        public Dictionary<string, string> Promotions { get; set; }
        public Dictionary<string, List<string>> PlansByZip { get; set; }
        public List<Transponder> Transponders { get; set; }
        public List<TollDocumentRow> TollDocuments { get; set; }
        public string TollAuthorityMessage { get; set; }
        public List<string> PortInCarriers { get; set; }
        public List<JsonObject> BillerCategories { get; set; }
        public List<JsonObject> Billers { get; set; }
    }

    public class Country
    {
        public string Name { get; set; }
        public string Code { get; set; }
        public string Code3 { get; set; }
        public string DialCode { get; set; }
    }

    public class CarrierRow
    {
        public int Id { get; set; }
        public string Name { get; set; }
    }

    public class Merchant
    {
        public int MerchantId { get; set; }
        public string Name { get; set; }
        public string Address { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }
        public string Email { get; set; }
        public string Password { get; set; }
        public bool DemoMode { get; set; }
        public decimal CreditLimit { get; set; }
        public decimal DailyLimit { get; set; }
        public decimal Balance { get; set; }
        public int BillingType { get; set; }
        public int PaymentType { get; set; }
        public int Status { get; set; }
        public int DueInDays { get; set; }
        public string AchMessage { get; set; }
        public List<Terminal> Terminals { get; set; } = new List<Terminal>();
        public Dictionary<string, decimal> Commissions { get; set; } = new Dictionary<string, decimal>();
        public List<Invoice> Invoices { get; set; } = new List<Invoice>();
    }

    public class Terminal
    {
        public int TerminalId { get; set; }
        public string SerialNumber { get; set; }
    }

    public class Invoice
    {
        public int InvoiceNumber { get; set; }
        public int DaysAgo { get; set; }
        public int Status { get; set; }
        public int? PaidDaysAgo { get; set; }
        public List<InvoiceLine> Details { get; set; }
    }

    public class InvoiceLine
    {
        public int DetailId { get; set; }
        public int DaysAgo { get; set; }
        public int ProductCode { get; set; }
        public decimal Denomination { get; set; }
        public decimal Discount { get; set; }
        public int ReferenceNumber { get; set; }
    }

    public class SeedProduct
    {
        public string Code { get; set; }
        public string Name { get; set; }
        public int ProductType { get; set; }
        public int CategoryId { get; set; }
        public int TypeId { get; set; }
        public string TransactionType { get; set; }
        public int GrouperId { get; set; }
        public string InquiryId { get; set; }
        public string CarrierName { get; set; }
        public string CountryCode { get; set; }
        public int FeeType { get; set; }
        public decimal Fees { get; set; }
        public decimal MinAmount { get; set; }
        public decimal MaxAmount { get; set; }
        public List<string> Denominations { get; set; } = new List<string>();
        public List<string> BarCodes { get; set; } = new List<string>();
        public bool AskPhoneNumber { get; set; }
        public string Instructions { get; set; }
        public string Disclaimer { get; set; }
        public string ExtraDetails { get; set; }
    }

    public class Grouper
    {
        public int GrouperId { get; set; }
        public string Name { get; set; }
        public int CarrierId { get; set; }
        public string CountryCode { get; set; }
        public string InquiryId { get; set; }
        public int Status { get; set; }
    }

    public class Transponder
    {
        public string Number { get; set; }
        public decimal Balance { get; set; }
        public decimal MinimumAmountToLoad { get; set; }
    }

    public class TollDocumentRow
    {
        public string DocumentNumber { get; set; }
        public string LicensePlate { get; set; }
        public decimal Amount { get; set; }
        public int Type { get; set; }
        public bool Paid { get; set; }
    }

    public class Order
    {
        public int OrderNumber { get; set; }
        public string ReferenceId { get; set; }
        public string Kind { get; set; }
        public int MerchantId { get; set; }
        public int TerminalId { get; set; }
        public string ProductCode { get; set; }
        public string ProductName { get; set; }
        public int TypeId { get; set; }
        public decimal Amount { get; set; }
        public decimal Fee { get; set; }
        public decimal Tax { get; set; }
        public decimal Total { get; set; }
        public DateTime PlacedAt { get; set; }
        public string State { get; set; } = "Pending";
        public DateTime? ReleasedAt { get; set; }
        public int ReleaseTerminalId { get; set; }
        public string CashierNumber { get; set; }
        public string Receipt { get; set; }
        public JsonObject Request { get; set; }
    }

    public class AchValidation
    {
        public int TransactionId { get; set; }
        public string SerialNumber { get; set; }
        public string RoutingNumber { get; set; }
        public string AccountNumber { get; set; }
        public decimal DebitedAmount { get; set; }
        public int FailedAttempts { get; set; }
        public bool Validated { get; set; }
    }

    public class AccessToken
    {
        public string Token { get; set; }
        public string ClientId { get; set; }
        public string SerialNumber { get; set; }
        public DateTime ExpiresAt { get; set; }
    }

    public class State
    {
        public int NextOrderNumber { get; set; }
        public int NextMerchantId { get; set; }
        public int NextTerminalId { get; set; }
        public int NextInquiry { get; set; } = 10001;
        public int NextAchTransaction { get; set; } = 1;
        public List<Merchant> Merchants { get; set; }
        public List<Transponder> Transponders { get; set; }
        public List<TollDocumentRow> TollDocuments { get; set; }
        public List<Order> Orders { get; set; } = new List<Order>();
        public List<JsonObject> Leads { get; set; } = new List<JsonObject>();
        public List<AchValidation> AchValidations { get; set; } = new List<AchValidation>();
        public List<JsonObject> Inquiries { get; set; } = new List<JsonObject>();
        public List<AccessToken> Tokens { get; set; } = new List<AccessToken>();
    }

    public class Store
    {
        public static readonly JsonSerializerOptions Json = new JsonSerializerOptions
        {
            PropertyNamingPolicy = null,
            Encoder = System.Text.Encodings.Web.JavaScriptEncoder.UnsafeRelaxedJsonEscaping,
            PropertyNameCaseInsensitive = true,
            ReadCommentHandling = JsonCommentHandling.Skip,
            AllowTrailingCommas = true,
            NumberHandling = JsonNumberHandling.AllowReadingFromString,
            DefaultIgnoreCondition = JsonIgnoreCondition.Never
        };

        readonly string _statePath;
        readonly string _outboxPath;

        public Seed Seed { get; private set; }
        public State State { get; private set; }

        public static Store Load(string seedPath, string dir)
        {
            var store = new Store(dir);
            store.Seed = JsonSerializer.Deserialize<Seed>(File.ReadAllText(seedPath), Json);
            if (File.Exists(store._statePath))
            {
                store.State = JsonSerializer.Deserialize<State>(File.ReadAllText(store._statePath), Json);
            }
            else
            {
                // The mutable parts of the seed are copied into the state, which alone changes.
                var copy = JsonSerializer.Deserialize<Seed>(File.ReadAllText(seedPath), Json);
                store.State = new State
                {
                    NextOrderNumber = copy.FirstOrderNumber,
                    NextMerchantId = copy.FirstMerchantId,
                    NextTerminalId = copy.FirstTerminalId,
                    Merchants = copy.Merchants,
                    Transponders = copy.Transponders,
                    TollDocuments = copy.TollDocuments
                };
                store.Save();
            }
            return store;
        }

        Store(string dir)
        {
            _statePath = Path.Combine(dir, "state.json");
            _outboxPath = Path.Combine(dir, "outbox.jsonl");
        }

        public void Save()
        {
            var temp = _statePath + ".tmp";
            File.WriteAllText(temp, JsonSerializer.Serialize(State, new JsonSerializerOptions(Json) { WriteIndented = true }));
            File.Move(temp, _statePath, true);
        }

        public void Send(object message)
        {
            File.AppendAllText(_outboxPath, JsonSerializer.Serialize(message, Json) + "\n");
        }

        public Merchant Merchant(string merchantId) =>
            int.TryParse(merchantId, NumberStyles.Integer, CultureInfo.InvariantCulture, out var id) ? State.Merchants.FirstOrDefault(m => m.MerchantId == id) : null;

        /// <summary>The newest merchant first, so a device that registered finds its new merchant.</summary>
        public Merchant MerchantBySerial(string serialNumber, out Terminal terminal)
        {
            foreach (var merchant in State.Merchants.AsEnumerable().Reverse())
            {
                terminal = merchant.Terminals.FirstOrDefault(t => t.SerialNumber == (serialNumber ?? ""));
                if (terminal != null) return merchant;
            }
            terminal = null;
            return null;
        }

        /// <summary>
        /// A terminal with no serial number yet takes the first one a request for it sends (the app
        /// fills its serial number from the device before its first update).
        /// </summary>
        public void Bind(Merchant merchant, string terminalId, string serialNumber)
        {
            var terminal = merchant?.Terminals.FirstOrDefault(t => t.TerminalId.ToString() == terminalId);
            if (terminal != null && terminal.SerialNumber == "" && !string.IsNullOrEmpty(serialNumber))
            {
                terminal.SerialNumber = serialNumber;
                Save();
            }
        }

        public SeedProduct Product(string code) => Seed.Products.FirstOrDefault(p => p.Code == code);

        public JsonObject Biller(string shortName) =>
            Seed.Billers.FirstOrDefault(b => string.Equals((string)b["ShortName"], shortName, StringComparison.OrdinalIgnoreCase));

        public Country Country(string code) => Seed.Countries.First(c => c.Code == code);
    }
}
