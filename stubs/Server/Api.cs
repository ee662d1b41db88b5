// Stands for the company's web services: every endpoint the app calls (update, image, order,
// report, receipt, SMS, merchant, toll, plans, lead, ACH and billing services, api/billpayment,
// the demo-mode toggle and the OAuth2 token service of the registration calls), answered by path on whatever host the request names, with the JSON shapes
// the app's own classes write and read. The work is done on the Store.
using System.Globalization;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using System.Text.Json;
using System.Text.Json.Nodes;
using System.Text.RegularExpressions;

namespace Server
{
    public static class Api
    {
        static readonly CultureInfo Us = CultureInfo.GetCultureInfo("en-US");
        static readonly JsonNodeOptions NodeOptions = new JsonNodeOptions { PropertyNameCaseInsensitive = true };

        public static void Map(WebApplication app, Store store)
        {
            app.MapGet("/api/products", (HttpRequest r) => Locked(store, () => Products(store, r.Query["merchantId"], r.Query["productType"])));
            app.MapGet("/api/merchants/IndexByMerchant", (HttpRequest r) => Locked(store, () => SalesIndex(store, r.Query["merchantId"])));
            app.MapGet("/api/products/activegroupers", (HttpRequest r) => Locked(store, () => Groupers(store, r.Query["merchantId"])));
            app.MapGet("/api/images/{name}", (string name) => Results.File(Images.Png(name), "image/png"));
            app.MapGet("/logos/TicketLogo.bmp", () => Results.File(Images.Logo(), "image/bmp"));
            app.MapGet("/promotions/", () => Results.Content(Promotions(store), "text/html"));
            app.MapMethods("/api/billpayment", new[] { "GET", "POST" }, () => Locked(store, () => BillPayment(store)));
            app.MapPost("/token", async (HttpRequest r) =>
            {
                var form = r.HasFormContentType ? await r.ReadFormAsync() : FormCollection.Empty;
                r.HttpContext.Response.Headers.CacheControl = "no-store";
                return Locked(store, () => Token(store, form));
            });

            Post(app, store, "/api/merchant/GetMerchantCatalog", Catalog);
            Post(app, store, "/api/orders/addorder", AddOrder);
            Post(app, store, "/api/v2/orders/addactivatesimorder", AddSimOrder);
            Post(app, store, "/api/orders/executeorder", ExecuteOrder);
            Post(app, store, "/api/Sales/GetPaxTerminalSales", SalesReport);
            Post(app, store, "/api/ReceiptServices/SendEmail", SendEmail);
            Post(app, store, "/sms/SendSMS/send", SendSms);
            Post(app, store, "/api/Merchant/ValidateBySerial", ValidateBySerial);
            Post(app, store, "/api/orders/GetOrders", PendingOrders);
            Post(app, store, "/api/orders/RemovePendingOrder", RemovePendingOrder);
            Post(app, store, "/api/activationcenter/GetPortInCarriersByProductMainCode", PortInCarriers);
            Post(app, store, "/api/comcast/GetPlansAvailable", PlansAvailable);
            Post(app, store, "/api/merchant/GetMerchantFinancialInfo", FinancialInfo);
            Post(app, store, "/api/merchant/GetMerchantInvoices", (s, b, r) => Invoices(s, b, false));
            Post(app, store, "/api/merchant/GetMerchantInvoiceDetails", (s, b, r) => Invoices(s, b, true));
            Post(app, store, "/api/v2/tolls/inquiry/document", DocumentInquiry);
            Post(app, store, "/api/v2/tolls/inquiry/transponder", TransponderInquiry);
            Post(app, store, "/api/lead/AddMerchantLeadInfomation", AddLead);
            Post(app, store, "/api/merchant/CreateMerchant", CreateMerchant);
            Post(app, store, "/api/Check/ValidateAccount", ValidateAccount);
            Post(app, store, "/api/Check/CheckBilling", CheckBilling);
            Post(app, store, "/api/merchant/ToggleMerchantTerminalDemoMode", ToggleDemoMode);
        }

        static IResult Locked(Store store, Func<IResult> handler)
        {
            lock (store)
            {
                return handler();
            }
        }

        static void Post(WebApplication app, Store store, string path, Func<Store, JsonNode, HttpRequest, IResult> handler)
        {
            app.MapPost(path, async (HttpRequest request) =>
            {
                JsonNode body;
                try
                {
                    var text = await new StreamReader(request.Body).ReadToEndAsync();
                    body = JsonNode.Parse(text, NodeOptions) ?? new JsonObject();
                }
                catch (JsonException)
                {
                    return Results.Json(new { Status = 400, ErrorMessage = "The request is not valid JSON." }, Store.Json, statusCode: 400);
                }
                return Locked(store, () => handler(store, body, request));
            });
        }

        #region JSON helpers

        static IResult Ok(object value) => Results.Json(value, Store.Json);

        /// <summary>The CommandResponse / BSApiBaseResponse answer to a request the services refuse.</summary>
        static IResult Fail(int status, string message) => Ok(new { Ticket = (string)null, Status = status, ErrorMessage = message, ReferenceId = (string)null, UpdateNeeded = (DateTime?)null });

        static string Str(JsonNode node, string name)
        {
            var value = node?[name];
            if (value == null) return null;
            return value.GetValueKind() == JsonValueKind.String ? value.GetValue<string>() : value.ToJsonString();
        }

        static decimal Dec(JsonNode node, string name) =>
            decimal.TryParse(Str(node, name), NumberStyles.Float, CultureInfo.InvariantCulture, out var value) ? value : 0m;

        static int Int(JsonNode node, string name) =>
            int.TryParse(Str(node, name), NumberStyles.Integer, CultureInfo.InvariantCulture, out var value) ? value : 0;

        static bool Bool(JsonNode node, string name) => Str(node, name) is string s && (s.Equals("true", StringComparison.OrdinalIgnoreCase) || s == "1");

        static string Money(decimal value) => "$" + value.ToString("0.00", CultureInfo.InvariantCulture);

        static bool Digits(string value, int min, int max) => value != null && value.Length >= min && value.Length <= max && value.All(char.IsAsciiDigit);

        static bool SameAmount(decimal amount, string text) =>
            decimal.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out var value) && value == amount;

        #endregion

        #region Update services (products, sales index, groupers, catalog, images, billers)

        static IResult Products(Store store, string merchantId, string productType)
        {
            if (store.Merchant(merchantId) == null) return Results.NotFound("Unknown merchant " + merchantId);
            if (!int.TryParse(productType, out var type)) return Results.BadRequest("productType must be a number");
            return Ok(store.Seed.Products.Where(p => p.ProductType == type).Select(p =>
            {
                var country = store.Country(p.CountryCode);
                return new
                {
                    p.Code, p.Name, p.FeeType, p.Fees, p.MinAmount, p.MaxAmount, Country = country.Name, p.CarrierName,
                    p.Denominations, p.BarCodes, ImageDate = "2026-01-01T00:00:00", ImageMD5 = BitConverter.ToString(MD5.HashData(Images.Png(p.Code))).ToUpperInvariant(),
                    p.AskPhoneNumber, p.Disclaimer, p.Instructions, CountryCode = country.Code, CountryCode3 = country.Code3, country.DialCode,
                    p.ExtraDetails, p.TransactionType, p.GrouperId, p.InquiryId, p.TypeId, p.CategoryId
                };
            }).ToList());
        }

        /// <summary>Top sellers: the seed's order, with what the merchant has released most moved first; a better seller has a higher Index.</summary>
        static IResult SalesIndex(Store store, string merchantId)
        {
            var merchant = store.Merchant(merchantId);
            if (merchant == null) return Results.NotFound("Unknown merchant " + merchantId);
            var sold = store.State.Orders.Where(o => o.MerchantId == merchant.MerchantId && o.State == "Released" && store.Product(o.ProductCode) != null)
                .GroupBy(o => o.ProductCode).ToDictionary(g => g.Key, g => g.Count());
            var codes = store.Seed.SalesIndex.Concat(sold.Keys.Where(c => !store.Seed.SalesIndex.Contains(c))).ToList();
            return Ok(codes.OrderByDescending(c => sold.GetValueOrDefault(c)).ThenBy(codes.IndexOf)
                .Select((c, i) => new { Index = codes.Count - i, ProductName = store.Product(c).Name, ProductCode = c }).ToList());
        }

        /// <summary>
        /// The promotions site: one image link per promoted product, to "start/#" and its code (the site's
        /// script loads that address when the image is touched). Not every merchant has every promoted product.
        /// </summary>
        static string Promotions(Store store)
        {
            return "<html><body>" + string.Concat(store.Seed.Promotions.Select(p =>
                $"<a href=\"start/#{p.Key}\"><img src=\"/api/images/{p.Key}.png\" alt=\"{WebUtility.HtmlEncode(p.Value)}\"></a>")) + "</body></html>";
        }

        static IResult Groupers(Store store, string merchantId)
        {
            if (store.Merchant(merchantId) == null) return Results.NotFound("Unknown merchant " + merchantId);
            return Ok(store.Seed.Groupers.Where(g => g.Status == 1).Select(g =>
            {
                var country = store.Country(g.CountryCode);
                return new { g.GrouperId, g.Name, g.CarrierId, CountryName = country.Name, CountryCode2 = country.Code, CountryCode3 = country.Code3, g.InquiryId, g.Status };
            }).ToList());
        }

        static IResult Catalog(Store store, JsonNode body, HttpRequest request)
        {
            var merchant = store.Merchant(Str(body, "merchantId"));
            if (merchant == null) return Ok(new { Data = (object)null, Status = 404, ErrorMessage = "Unknown merchant " + Str(body, "merchantId"), UpdateNeeded = (string)null });
            if (merchant.Terminals.All(t => t.TerminalId.ToString() != Str(body, "terminalId")))
                return Ok(new { Data = (object)null, Status = 401, ErrorMessage = $"Terminal {Str(body, "terminalId")} is not a terminal of merchant {merchant.MerchantId}", UpdateNeeded = (string)null });
            store.Bind(merchant, Str(body, "terminalId"), Str(body, "serialNumber"));
            var data = store.Seed.Products.Where(p => p.TypeId != 238).Select(p => new
            {
                ProductCode = int.Parse(p.Code),
                ProductName = p.Name,
                DenominationCommission = (p.Denominations.Count > 0 ? p.Denominations : new List<string> { $"{p.MinAmount:0}-{p.MaxAmount:0}" })
                    .Select(d => new { Denomination = d, Commission = merchant.Commissions.GetValueOrDefault(p.CategoryId.ToString()) }).ToList()
            }).ToList();
            return Ok(new { Data = data, Status = 200, ErrorMessage = (string)null, UpdateNeeded = (string)null });
        }

        /// <summary>Categories and billers with their payment options; PostingDateTime is today's cut-off.</summary>
        static IResult BillPayment(Store store)
        {
            var billers = store.Seed.Billers.Select(seed =>
            {
                var biller = seed.DeepClone().AsObject();
                var cutOff = TimeSpan.Parse((string)biller["CutOff"], CultureInfo.InvariantCulture);
                biller.Remove("CutOff");
                biller["NameSort"] = ((string)biller["LongName"]).Substring(0, 1).ToUpperInvariant();
                biller["PostingDateTime"] = DateTime.Today.Add(cutOff);
                return biller;
            }).ToList();
            return Ok(new { Status = 200, ErrorMessage = (string)null, Categories = store.Seed.BillerCategories, Billers = billers });
        }

        #endregion

        #region Orders (place, release, pending, remove, report)

        static IResult AddOrder(Store store, JsonNode body, HttpRequest request)
        {
            var merchant = store.Merchant(Str(body, "MerchantId"));
            var error = CheckTerminal(merchant, Str(body, "MerchantId"), Int(body, "TerminalId"));
            if (error != null) return Fail(401, error);
            store.Bind(merchant, Str(body, "TerminalId"), Str(body, "SerialNumber"));
            var code = Str(body, "ProductMainCode");
            var amount = Dec(body, "Amount");
            var product = store.Product(code);
            string name;
            int typeId;
            if (product != null && product.TransactionType != "SIM_ACTIVATION")
            {
                name = product.Name;
                typeId = product.TypeId;
                error = CheckAmount(product.Name, product.Denominations, product.MinAmount, product.MaxAmount, amount) ?? CheckToll(store, product, body, amount);
            }
            else if (store.Biller(code) is JsonObject biller)
            {
                name = (string)biller["LongName"];
                typeId = 0;
                var account = Str(body, "AccountNumber") ?? "";
                error = CheckAmount(name, new List<string>(), (decimal)biller["MinAmount"], (decimal)biller["MaxAmount"], amount)
                        ?? (account.Length < (int)biller["AccountNumberMinLength"] || account.Length > (int)biller["AccountNumberMaxLength"]
                            ? $"The account number for {name} must have {biller["AccountNumberMinLength"]} to {biller["AccountNumberMaxLength"]} characters" : null);
            }
            else
            {
                return Fail(1, $"GetMasterBillerOptionsPos: product {code} is not available for merchant {merchant.MerchantId}");
            }
            if (error != null) return Fail(400, error);
            return Placed(Place(store, product != null ? "product" : "billpayment", merchant, body, code, name, typeId));
        }

        static IResult AddSimOrder(Store store, JsonNode body, HttpRequest request)
        {
            var merchant = store.Merchant(Str(body, "MerchantId"));
            var error = CheckTerminal(merchant, Str(body, "MerchantId"), Int(body, "TerminalId"));
            if (error != null) return Fail(401, error);
            store.Bind(merchant, Str(body, "TerminalId"), Str(body, "SerialNumber"));
            var product = store.Product(Str(body, "ProductMainCode"));
            if (product?.TransactionType != "SIM_ACTIVATION")
                return Fail(1, $"GetMasterBillerOptionsPos: product {Str(body, "ProductMainCode")} is not a SIM activation of merchant {merchant.MerchantId}");
            var sim = Str(body, "SimNumber");
            error = CheckAmount(product.Name, product.Denominations, product.MinAmount, product.MaxAmount, Dec(body, "Amount"))
                    ?? (!(Digits(sim, 13, 13) || Digits(sim, 18, 20) || Digits(Str(body, "EZCodeNumber"), 9, 10)) ? "A SIM number (13, 18, 19 or 20 digits) or an EZ code (9 or 10 digits) is required" : null)
                    ?? (Bool(body, "PortInAfterActivate") && !Digits(Str(body, "PhoneToPort"), 10, 10) ? "The number to port must have 10 digits" : null);
            if (error != null) return Fail(400, error);
            return Placed(Place(store, "sim", merchant, body, product.Code, product.Name, product.TypeId));
        }

        static string CheckTerminal(Merchant merchant, string merchantId, int terminalId)
        {
            if (merchant == null) return "Unknown merchant " + merchantId;
            return merchant.Terminals.Any(t => t.TerminalId == terminalId) ? null : $"Terminal {terminalId} is not a terminal of merchant {merchantId}";
        }

        static string CheckAmount(string name, List<string> denominations, decimal min, decimal max, decimal amount)
        {
            if (amount <= 0) return "The amount must be more than zero";
            if (denominations.Count > 0) return denominations.Any(d => SameAmount(amount, d)) ? null : $"{name} is sold in {string.Join(", ", denominations)} only";
            return amount < min || amount > max ? $"The amount for {name} must be from {min:0.00} to {max:0.00}" : null;
        }

        static string CheckToll(Store store, SeedProduct product, JsonNode body, decimal amount)
        {
            var account = Str(body, "AccountNumber");
            if (product.TypeId == 241)
            {
                return store.State.Transponders.Any(t => t.Number == account) ? null : $"Transponder {account} not found";
            }
            if (product.TypeId == 242)
            {
                var document = store.State.TollDocuments.FirstOrDefault(d => d.DocumentNumber == account);
                if (document == null) return $"Document {account} not found";
                var due = DocumentsToPay(store, document, Str(body, "PaymentKeyWord")).Sum(d => d.Amount);
                if (due == 0) return $"Document {account} is already paid";
                return amount == due ? null : $"The amount due for document {account} is {due:0.00}";
            }
            return null;
        }

        static IEnumerable<TollDocumentRow> DocumentsToPay(Store store, TollDocumentRow document, string keyWord) =>
            keyWord == "All" ? store.State.TollDocuments.Where(d => !d.Paid && d.LicensePlate == document.LicensePlate) : new[] { document }.Where(d => !d.Paid);

        static Order Place(Store store, string kind, Merchant merchant, JsonNode body, string code, string name, int typeId)
        {
            var number = store.State.NextOrderNumber++;
            var order = new Order
            {
                OrderNumber = number,
                ReferenceId = $"R{number}-{Convert.ToHexString(RandomNumberGenerator.GetBytes(2))}",
                Kind = kind,
                MerchantId = merchant.MerchantId,
                TerminalId = Int(body, "TerminalId"),
                ProductCode = code,
                ProductName = name,
                TypeId = typeId,
                Amount = Dec(body, "Amount"),
                Fee = Dec(body, "Fee"),
                Tax = Dec(body, "Tax"),
                PlacedAt = DateTime.Now,
                Request = body.DeepClone().AsObject()
            };
            order.Total = order.Amount + order.Fee + order.Tax;
            store.State.Orders.Add(order);
            store.Save();
            return order;
        }

        static IResult Placed(Order order) =>
            Ok(new { Ticket = order.OrderNumber.ToString(), Status = 200, ErrorMessage = (string)null, order.ReferenceId, UpdateNeeded = (DateTime?)null });

        static Order FindOrder(Store store, JsonNode body, string numberField, out IResult refused)
        {
            var number = Int(body, numberField);
            var order = store.State.Orders.FirstOrDefault(o => o.OrderNumber == number && o.MerchantId.ToString() == Str(body, "MerchantId"));
            refused = order == null ? Fail(404, $"Order {number} not found")
                : order.State == "Released" ? Fail(409, $"Order {number} was already released")
                : order.State == "Removed" ? Fail(410, $"Order {number} was removed") : null;
            return order;
        }

        static IResult ExecuteOrder(Store store, JsonNode body, HttpRequest request)
        {
            var order = FindOrder(store, body, "OrderNumber", out var refused);
            if (refused != null) return refused;
            order.State = "Released";
            order.ReleasedAt = DateTime.Now;
            order.ReleaseTerminalId = Int(body, "TerminalId");
            order.CashierNumber = Str(body, "CashierNumber");
            order.Receipt = Receipt(store, order);
            store.Save();
            return Ok(new { Ticket = order.Receipt, Status = 200, ErrorMessage = (string)null, order.ReferenceId, UpdateNeeded = (DateTime?)null });
        }

        /// <summary>Does what the release sells (toll balance, documents, PIN, SIM line) and writes the receipt, lines joined by '^'.</summary>
        static string Receipt(Store store, Order order)
        {
            var merchant = store.State.Merchants.First(m => m.MerchantId == order.MerchantId);
            var request = order.Request;
            var lines = new List<string> { merchant.Name, merchant.Address, $"{merchant.City}, {merchant.State} {merchant.Zip}", "" };
            if (merchant.DemoMode) lines.AddRange(new[] { "*** DEMO MODE - NOT A SALE ***", "" });
            lines.Add("DATE: " + order.ReleasedAt.Value.ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture));
            lines.Add($"MID: {order.MerchantId}  TID: {order.ReleaseTerminalId}");
            if (!string.IsNullOrEmpty(order.CashierNumber)) lines.Add("CASHIER: " + order.CashierNumber);
            lines.Add("ORDER: " + order.OrderNumber);
            lines.Add("REF: " + order.ReferenceId);
            lines.Add("");
            lines.Add(order.ProductName);
            lines.Add("PRODUCT: " + order.ProductCode);
            var account = Str(request, "AccountNumber");
            var product = store.Product(order.ProductCode);
            if (order.Kind == "sim")
            {
                var phone = Bool(request, "PortInAfterActivate") ? Str(request, "PhoneToPort") : (Str(request, "AreaCode") ?? "305") + (order.OrderNumber % 10000000).ToString("D7");
                lines.Add("SIM: " + (Str(request, "SimNumber") ?? Str(request, "EZCodeNumber")));
                lines.Add("PHONE NUMBER: " + phone);
            }
            else if (order.TypeId == 241)
            {
                var transponder = store.State.Transponders.First(t => t.Number == account);
                transponder.Balance += order.Amount;
                lines.Add("TRANSPONDER: " + account);
                lines.Add("NEW BALANCE: " + Money(transponder.Balance));
            }
            else if (order.TypeId == 242)
            {
                var document = store.State.TollDocuments.First(d => d.DocumentNumber == account);
                var paid = DocumentsToPay(store, document, Str(request, "PaymentKeyWord")).ToList();
                paid.ForEach(d => d.Paid = true);
                lines.Add("PLATE: " + document.LicensePlate);
                lines.Add("DOCUMENTS PAID: " + string.Join(", ", paid.Select(d => d.DocumentNumber)));
            }
            else if (order.Kind == "billpayment")
            {
                var biller = store.Biller(order.ProductCode);
                var cutOff = DateTime.Today.Add(TimeSpan.Parse((string)biller["CutOff"], CultureInfo.InvariantCulture));
                var option = biller["PaymentOptions"].AsArray().FirstOrDefault(o => (decimal)o["FeeAmount"] == order.Fee) ?? biller["PaymentOptions"][0];
                lines.Add("ACCOUNT: " + account);
                if (Str(request, "CustomerName") is string customer) lines.Add("CUSTOMER: " + customer);
                lines.Add("PAYMENT: " + (string)option[order.ReleasedAt < cutOff ? "PaymentDescription" : "PaymentDescriptionAfterCutOff"]);
            }
            else
            {
                if (!string.IsNullOrEmpty(account)) lines.Add("ACCOUNT: " + account);
                if (!string.IsNullOrEmpty(Str(request, "PhoneNumber"))) lines.Add("PHONE: " + Str(request, "PhoneNumber"));
                if (order.TypeId == 239)
                {
                    var pin = string.Concat(Enumerable.Range(0, 12).Select(i => (char)('0' + RandomNumberGenerator.GetInt32(10))));
                    lines.Add($"PIN: {pin.Substring(0, 4)} {pin.Substring(4, 4)} {pin.Substring(8)}");
                }
            }
            lines.Add("");
            lines.Add("AMOUNT: " + Money(order.Amount));
            lines.Add("FEE: " + Money(order.Fee));
            lines.Add("TAX: " + Money(order.Tax));
            lines.Add("TOTAL: " + Money(order.Total));
            if (!string.IsNullOrEmpty(product?.Instructions)) lines.AddRange(new[] { "", product.Instructions });
            if (!string.IsNullOrEmpty(product?.Disclaimer)) lines.Add(product.Disclaimer);
            lines.AddRange(new[] { "", "THANK YOU" });
            return string.Join("^", lines);
        }

        static IResult PendingOrders(Store store, JsonNode body, HttpRequest request)
        {
            var merchant = store.Merchant(Str(body, "MerchantId"));
            if (merchant == null) return Ok(new { Orders = new object[0], OrderCount = 0, Status = 404, ErrorMessage = "Unknown merchant " + Str(body, "MerchantId"), UpdateNeeded = (DateTime?)null });
            store.Bind(merchant, Str(body, "TerminalId"), Str(body, "SerialNumber"));
            var orders = store.State.Orders.Where(o => o.MerchantId == merchant.MerchantId && o.State == "Pending").OrderByDescending(o => o.OrderNumber)
                .Select(o => new
                {
                    OrderId = o.OrderNumber, Type = o.TypeId == 239 ? 0 : 1, TotalAmount = Money(o.Total), o.ProductName,
                    OrderDate = o.PlacedAt.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture), o.TerminalId, o.Amount, o.Tax, o.Fee
                }).ToList();
            return Ok(new { Orders = orders, OrderCount = orders.Count, Status = 200, ErrorMessage = (string)null, UpdateNeeded = (DateTime?)null });
        }

        static IResult RemovePendingOrder(Store store, JsonNode body, HttpRequest request)
        {
            var order = FindOrder(store, body, "OrderNumber", out var refused);
            if (refused != null) return refused;
            order.State = "Removed";
            store.Save();
            return Ok(new { Status = 200, ErrorMessage = (string)null, UpdateNeeded = (DateTime?)null });
        }

        /// <summary>Sums the orders the terminal released in the range (DateType 0 today, 1 this week, 2 this month, 3 one date, 4 a range).</summary>
        static IResult SalesReport(Store store, JsonNode body, HttpRequest request)
        {
            var merchant = store.Merchant(Str(body, "MerchantId"));
            var terminalId = Int(body, "TerminalId");
            var error = CheckTerminal(merchant, Str(body, "MerchantId"), terminalId);
            if (error != null) return Fail(401, error);
            var today = DateTime.Today;
            DateTime from, to;
            switch (Int(body, "DateType"))
            {
                case 0: from = to = today; break;
                case 1: from = today.AddDays(-(int)today.DayOfWeek); to = from.AddDays(6); break;
                case 2: from = new DateTime(today.Year, today.Month, 1); to = from.AddMonths(1).AddDays(-1); break;
                case 3:
                    if (!ReportDate(Str(body, "StartDate"), out from)) return Fail(400, $"Invalid date '{Str(body, "StartDate")}'");
                    to = from;
                    break;
                case 4:
                    if (!ReportDate(Str(body, "StartDate"), out from)) return Fail(400, $"Invalid date '{Str(body, "StartDate")}'");
                    if (!ReportDate(Str(body, "EndDate"), out to)) return Fail(400, $"Invalid date '{Str(body, "EndDate")}'");
                    if (to < from) return Fail(400, "The end date is before the start date");
                    break;
                default: return Fail(400, "Unknown DateType " + Str(body, "DateType"));
            }
            var cashier = Str(body, "Cashier");
            var sales = store.State.Orders.Where(o => o.MerchantId == merchant.MerchantId && o.State == "Released" && o.ReleaseTerminalId == terminalId
                                                      && o.ReleasedAt.Value.Date >= from && o.ReleasedAt.Value.Date <= to
                                                      && (string.IsNullOrEmpty(cashier) || o.CashierNumber == cashier))
                .OrderBy(o => o.ReleasedAt).ToList();
            var lines = new List<string> { "SALES REPORT", merchant.Name, $"MID: {merchant.MerchantId}  TID: {terminalId}",
                $"FROM: {from:MM/dd/yyyy}  TO: {to:MM/dd/yyyy}" };
            if (!string.IsNullOrEmpty(cashier)) lines.Add("CASHIER: " + cashier);
            lines.Add("");
            lines.AddRange(sales.Select(o => $"{o.OrderNumber} {o.ReleasedAt:MM/dd HH:mm} {o.ProductName} {Money(o.Total)}"));
            lines.AddRange(new[] { "", "SALES: " + sales.Count, "AMOUNT: " + Money(sales.Sum(o => o.Amount)), "FEES: " + Money(sales.Sum(o => o.Fee)),
                "TAX: " + Money(sales.Sum(o => o.Tax)), "TOTAL: " + Money(sales.Sum(o => o.Total)) });
            return Ok(new { Ticket = string.Join("^", lines), Status = 200, ErrorMessage = (string)null, ReferenceId = (string)null, UpdateNeeded = (DateTime?)null });
        }

        /// <summary>The report page sends dates as "MMMMM dd, yyyy" in the device's language (English or Spanish).</summary>
        static bool ReportDate(string text, out DateTime date)
        {
            foreach (var culture in new[] { Us, CultureInfo.GetCultureInfo("es-US") })
            {
                if (DateTime.TryParseExact(text ?? "", new[] { "MMMM dd, yyyy", "MMMM d, yyyy" }, culture, DateTimeStyles.None, out date)) return true;
            }
            return DateTime.TryParse(text ?? "", Us, DateTimeStyles.None, out date);
        }

        #endregion

        #region Messages (e-mail, SMS) and the merchant password

        static IResult SendEmail(Store store, JsonNode body, HttpRequest request)
        {
            var to = Str(body, "To");
            if (to == null || !Regex.IsMatch(to, @"^[^@\s]+@[^@\s]+\.[^@\s]+$")) return Fail(400, $"Invalid e-mail address '{to}'");
            store.Send(new { Kind = "email", Time = DateTime.Now, SerialNumber = Str(body, "SerialNumber"), To = to, Cc = Str(body, "Cc"),
                Subject = Str(body, "Subject"), Body = WebUtility.UrlDecode(Str(body, "Body") ?? "") });
            return Ok(new { Ticket = (string)null, Status = 200, ErrorMessage = (string)null, ReferenceId = (string)null, UpdateNeeded = (DateTime?)null });
        }

        /// <summary>The password is the lower-case hex MD5 of the phone number and the date text sent.</summary>
        static IResult SendSms(Store store, JsonNode body, HttpRequest request)
        {
            var phone = Str(body, "Phone") ?? "";
            var hash = Convert.ToHexString(MD5.HashData(Encoding.UTF8.GetBytes(phone + Str(body, "DateTime")))).ToLowerInvariant();
            if (Str(body, "Password") != hash) return Ok(new { Status = "1", Description = "Invalid password" });
            if (!Digits(phone, 11, 11) || phone[0] != '1') return Ok(new { Status = "2", Description = $"Invalid phone number {phone}" });
            if (string.IsNullOrEmpty(Str(body, "Text"))) return Ok(new { Status = "3", Description = "The message is empty" });
            store.Send(new { Kind = "sms", Time = DateTime.Now, To = phone, Text = Str(body, "Text") });
            return Ok(new { Status = "0", Description = "Message sent to " + phone });
        }

        static IResult ValidateBySerial(Store store, JsonNode body, HttpRequest request)
        {
            var merchant = store.MerchantBySerial(Str(body, "SerialNumber"), out _);
            if (merchant == null) return Ok(new { Data = (string)null, Count = 0, Status = 404, ErrorMessage = $"Unknown serial number '{Str(body, "SerialNumber")}'" });
            if (merchant.Password != Str(body, "MerchantPassword")) return Ok(new { Data = (string)null, Count = 0, Status = 401, ErrorMessage = "Invalid password" });
            return Ok(new { Data = merchant.MerchantId.ToString(), Count = 1, Status = 200, ErrorMessage = (string)null });
        }

        #endregion

        #region Back office (financial info, invoices, demo mode), activation and plans

        static IResult FinancialInfo(Store store, JsonNode body, HttpRequest request)
        {
            var merchant = store.Merchant(Str(body, "MerchantId"));
            if (merchant == null) return Ok(new { Data = (object)null, Status = 404, ErrorMessage = "Unknown merchant " + Str(body, "MerchantId"), UpdateNeeded = (string)null });
            store.Bind(merchant, Str(body, "TerminalId"), Str(body, "SerialNumber"));
            var released = store.State.Orders.Where(o => o.MerchantId == merchant.MerchantId && o.State == "Released").ToList();
            var balance = merchant.Balance + released.Sum(o => o.Total);
            var data = new Dictionary<string, object>
            {
                ["todaySalesField"] = released.Where(o => o.ReleasedAt.Value.Date == DateTime.Today).Sum(o => o.Total),
                ["creditLimitField"] = merchant.CreditLimit,
                ["dailyLimitField"] = merchant.DailyLimit,
                ["currentBalanceField"] = balance,
                ["availableField"] = merchant.CreditLimit - balance,
                ["billingTypeField"] = merchant.BillingType,
                ["paymentTypeField"] = merchant.PaymentType,
                ["dueDateField"] = DateTime.Today.AddDays(merchant.DueInDays),
                ["achMessageField"] = merchant.AchMessage,
                ["statusField"] = merchant.Status,
                ["errorCodeField"] = "0",
                ["errorMessageField"] = ""
            };
            return Ok(new { Data = data, Status = 200, ErrorMessage = (string)null, UpdateNeeded = (string)null });
        }

        static IResult Invoices(Store store, JsonNode body, bool details)
        {
            var merchant = store.Merchant(Str(body, "MerchantId"));
            if (merchant == null) return Ok(new { Data = (object)null, Status = 404, ErrorMessage = "Unknown merchant " + Str(body, "MerchantId"), UpdateNeeded = (string)null });
            List<Invoice> invoices;
            if (details)
            {
                invoices = merchant.Invoices.Where(i => i.InvoiceNumber == Int(body, "InvoiceNumber")).ToList();
                if (invoices.Count == 0) return Ok(new { Data = (object)null, Status = 404, ErrorMessage = $"Invoice {Str(body, "InvoiceNumber")} not found", UpdateNeeded = (string)null });
            }
            else
            {
                if (!DateTime.TryParse(Str(body, "StartDate"), CultureInfo.InvariantCulture, DateTimeStyles.None, out var start)
                    || !DateTime.TryParse(Str(body, "EndDate"), CultureInfo.InvariantCulture, DateTimeStyles.None, out var end))
                    return Ok(new { Data = (object)null, Status = 400, ErrorMessage = "StartDate and EndDate must be dates", UpdateNeeded = (string)null });
                invoices = merchant.Invoices.Where(i => DateTime.Today.AddDays(-i.DaysAgo) >= start.Date && DateTime.Today.AddDays(-i.DaysAgo) <= end.Date).ToList();
            }
            var list = invoices.OrderByDescending(i => i.InvoiceNumber).Select(i =>
            {
                var invoice = new Dictionary<string, object>
                {
                    ["invoiceNumberField"] = i.InvoiceNumber,
                    ["invoiceDateField"] = DateTime.Today.AddDays(-i.DaysAgo),
                    ["subtotalAmountField"] = i.Details.Sum(d => d.Denomination),
                    ["discountAmountField"] = i.Details.Sum(d => d.Discount),
                    ["totalAmountField"] = i.Details.Sum(d => d.Denomination - d.Discount),
                    ["invoiceStatusField"] = i.Status
                };
                if (i.PaidDaysAgo != null) invoice["paidDateField"] = DateTime.Today.AddDays(-i.PaidDaysAgo.Value);
                if (details)
                {
                    invoice["detailsField"] = i.Details.Select(d => new Dictionary<string, object>
                    {
                        ["detailIdField"] = d.DetailId,
                        ["transactionDateTimeField"] = DateTime.Today.AddDays(-d.DaysAgo).AddHours(10 + d.DetailId),
                        ["productCodeField"] = d.ProductCode,
                        ["productNameField"] = store.Product(d.ProductCode.ToString())?.Name,
                        ["denominationField"] = d.Denomination,
                        ["discountField"] = d.Discount,
                        ["totalField"] = d.Denomination - d.Discount,
                        ["referenceNumberField"] = d.ReferenceNumber
                    }).ToList();
                }
                return invoice;
            }).ToList();
            var data = new Dictionary<string, object> { ["invoicesField"] = list, ["errorCodeField"] = 0, ["errorMessageField"] = null };
            return Ok(new { Data = data, Status = 200, ErrorMessage = (string)null, UpdateNeeded = (string)null });
        }

        static IResult ToggleDemoMode(Store store, JsonNode body, HttpRequest request)
        {
            var merchant = store.Merchant(Str(body, "MerchantId"));
            var value = Str(body, "DemoModeValue");
            bool? on = value == "1" || value == "Activate" ? true : value == "0" || value == "Unactivate" || value == "Desactivate" ? false : null;
            if (merchant == null || on == null) return Ok(new { Result = false });
            merchant.DemoMode = on.Value;
            store.Save();
            return Ok(new { Result = true });
        }

        static IResult PortInCarriers(Store store, JsonNode body, HttpRequest request)
        {
            var product = store.Product(Str(body, "ProductMainCode"));
            if (product?.TransactionType != "SIM_ACTIVATION") return Ok(new object[0]);
            return Ok(store.Seed.PortInCarriers.Where(c => c != product.CarrierName)
                .Select(c => new { Name = c, store.Seed.Carriers.First(k => k.Name == c).Id }).ToList());
        }

        static IResult PlansAvailable(Store store, JsonNode body, HttpRequest request)
        {
            var phone = Str(body, "PhoneNumber");
            var zip = Str(body, "ZipCode");
            string error = store.Merchant(Str(body, "MerchantId")) == null ? "Unknown merchant " + Str(body, "MerchantId")
                : !Digits(phone, 10, 10) ? $"Invalid phone number '{phone}'"
                : !Digits(zip, 5, 5) ? $"Invalid ZIP code '{zip}'"
                : !store.Seed.PlansByZip.ContainsKey(zip) ? $"No plans are available at ZIP code {zip}" : null;
            if (error != null) return Ok(new { Data = (object)null, Status = error.StartsWith("No plans") ? 404 : 400, ErrorMessage = error });
            var reference = (store.State.NextInquiry++).ToString();
            store.State.Inquiries.Add(new JsonObject { ["Kind"] = "plans", ["ReferenceNumber"] = reference, ["PhoneNumber"] = phone, ["ZipCode"] = zip, ["Time"] = DateTime.Now });
            store.Save();
            var plans = store.Seed.PlansByZip[zip].Select(c => new { Code = c, store.Product(c).Name }).ToList();
            return Ok(new { Data = new { Plans = plans, ReferenceNumber = reference, ResponseCode = 0, ResponseDescription = "Success" }, Status = 200, ErrorMessage = "Success" });
        }

        #endregion

        #region Tolls

        /// <summary>
        /// ResponseCode 0 is success; 1 transponder not found, 2 document not found, 3 product not a
        /// toll inquiry, 4 licence plate not that of the document.
        /// </summary>
        static IResult DocumentInquiry(Store store, JsonNode body, HttpRequest request)
        {
            var message = store.Seed.TollAuthorityMessage;
            if (!store.Seed.Products.Any(p => p.TypeId == 242 && p.InquiryId == Str(body, "ProductCode")))
                return Ok(new { ResponseCode = 3, ResponseDescription = $"Unknown toll product '{Str(body, "ProductCode")}'", ResponseParameters = (object)null });
            var document = store.State.TollDocuments.FirstOrDefault(d => d.DocumentNumber == Str(body, "DocumentNumber"));
            if (document == null)
                return Ok(new { ResponseCode = 2, ResponseDescription = "Document not found", ResponseParameters = new { MessageFromTollAuthority = message, UnpaidDocuments = new object[0] } });
            var plate = (Str(body, "LicensePlate") ?? "").Replace(" ", "");
            if (plate.Length > 0 && !plate.Equals(document.LicensePlate, StringComparison.OrdinalIgnoreCase))
                return Ok(new { ResponseCode = 4, ResponseDescription = "The license plate is not that of the document", ResponseParameters = new { MessageFromTollAuthority = message, UnpaidDocuments = new object[0] } });
            var reference = store.State.NextInquiry++;
            store.State.Inquiries.Add(new JsonObject { ["Kind"] = "document", ["ReferenceNumber"] = reference.ToString(), ["DocumentNumber"] = document.DocumentNumber, ["Time"] = DateTime.Now });
            store.Save();
            var unpaid = store.State.TollDocuments.Where(d => !d.Paid && d.LicensePlate == document.LicensePlate)
                .Select(d => new { d.DocumentNumber, d.Amount, d.Type }).ToList();
            return Ok(new
            {
                ResponseCode = 0,
                ResponseDescription = "Success",
                ResponseParameters = new
                {
                    InquiryReferenceNumber = reference.ToString(),
                    TransactionId = reference,
                    MessageFromTollAuthority = message,
                    UnpaidDocumentsTotalAmount = unpaid.Sum(d => d.Amount),
                    RequestedDocument = new { document.DocumentNumber, Amount = document.Paid ? 0m : document.Amount, document.Type },
                    UnpaidDocuments = unpaid
                }
            });
        }

        static IResult TransponderInquiry(Store store, JsonNode body, HttpRequest request)
        {
            if (!store.Seed.Products.Any(p => p.TypeId == 241 && p.InquiryId == Str(body, "ProductCode")))
                return Ok(new { ResponseCode = 3, ResponseDescription = $"Unknown toll product '{Str(body, "ProductCode")}'", ResponseParameters = (object)null });
            var transponder = store.State.Transponders.FirstOrDefault(t => t.Number == Str(body, "TransporderNumber"));
            if (transponder == null)
                return Ok(new { ResponseCode = 1, ResponseDescription = $"Transponder {Str(body, "TransporderNumber")} not found", ResponseParameters = (object)null });
            var reference = (store.State.NextInquiry++).ToString();
            store.State.Inquiries.Add(new JsonObject { ["Kind"] = "transponder", ["ReferenceNumber"] = reference, ["TransponderNumber"] = transponder.Number, ["Time"] = DateTime.Now });
            store.Save();
            return Ok(new
            {
                ResponseCode = 0,
                ResponseDescription = "Success",
                ResponseParameters = new { CurrentBalance = transponder.Balance, InquiryReferenceNumber = reference, transponder.MinimumAmountToLoad }
            });
        }

        #endregion

        #region Registration (OAuth2 token, leads, merchant creation, ACH micro-debit validation)

        /// <summary>
        /// OAuth2 client credentials grant: the client id is one of the app's package names and the
        /// client secret the terminal's serial number. A device that registers is not known yet, so
        /// any serial number is taken. Refusals are the OAuth2 error object; a token lasts an hour.
        /// </summary>
        static IResult Token(Store store, IFormCollection form)
        {
            string grantType = form["grant_type"], clientId = form["client_id"], secret = form["client_secret"];
            if (string.IsNullOrEmpty(grantType))
                return Results.Json(new { error = "invalid_request", error_description = "grant_type is required" }, Store.Json, statusCode: 400);
            if (grantType != "client_credentials")
                return Results.Json(new { error = "unsupported_grant_type", error_description = $"Unsupported grant type '{grantType}'" }, Store.Json, statusCode: 400);
            if (!store.Seed.OAuthClients.Contains(clientId) || string.IsNullOrWhiteSpace(secret))
                return Results.Json(new { error = "invalid_client", error_description = "Unknown client or no client secret" }, Store.Json, statusCode: 401);
            store.State.Tokens.RemoveAll(t => t.ExpiresAt <= DateTime.Now);
            var token = new AccessToken { Token = Convert.ToHexString(RandomNumberGenerator.GetBytes(20)), ClientId = clientId, SerialNumber = secret, ExpiresAt = DateTime.Now.AddHours(1) };
            store.State.Tokens.Add(token);
            store.Save();
            return Ok(new { access_token = token.Token, token_type = "Bearer", expires_in = 3600 });
        }

        /// <summary>
        /// Null when the request carries "Authorization: Bearer TOKEN" with a token the token
        /// service issued that has not expired; else the 401 answer with its WWW-Authenticate header.
        /// </summary>
        static IResult BearerRefusal(Store store, HttpRequest request)
        {
            var header = request.Headers.Authorization.ToString();
            var token = header.StartsWith("Bearer ", StringComparison.OrdinalIgnoreCase) ? header.Substring(7).Trim() : null;
            if (store.State.Tokens.Any(t => t.Token == token && t.ExpiresAt > DateTime.Now)) return null;
            request.HttpContext.Response.Headers.WWWAuthenticate = token == null ? "Bearer" : "Bearer error=\"invalid_token\"";
            return Results.Text(token == null ? "A Bearer token is required" : "The access token is unknown or has expired", statusCode: 401);
        }

        static IResult AddLead(Store store, JsonNode body, HttpRequest request)
        {
            if (BearerRefusal(store, request) is IResult refusal) return refusal;
            if (string.IsNullOrWhiteSpace(Str(body, "BusinessName"))) return Results.BadRequest("BusinessName is required");
            var lead = body.DeepClone().AsObject();
            lead["ReceivedAt"] = DateTime.Now;
            store.State.Leads.Add(lead);
            store.Save();
            return Ok(new { LeadId = store.State.Leads.Count });
        }

        /// <summary>ABA routing number check digit: 3, 7, 1 weights over the nine digits.</summary>
        static bool BankAccountValid(JsonNode account) =>
            Digits(Str(account, "RoutingNumber"), 9, 9) && Digits(Str(account, "AccountNumber"), 4, 17)
            && Str(account, "RoutingNumber").Select((c, i) => (c - '0') * new[] { 3, 7, 1 }[i % 3]).Sum() % 10 == 0;

        /// <summary>Needs a Bearer token. The response is the new merchant id as plain text, or 0 when refused.</summary>
        static IResult CreateMerchant(Store store, JsonNode body, HttpRequest request)
        {
            if (BearerRefusal(store, request) is IResult refusal) return refusal;
            var lead = body["Lead"];
            var serial = Str(body["Account"], "SerialNumber") ?? Str(lead, "SerialNumber") ?? "";
            if (string.IsNullOrWhiteSpace(Str(lead, "BusinessName")) || !BankAccountValid(body["Account"]?["Account"])) return Results.Text("0", statusCode: 400);
            var template = store.Seed.Merchants[0];
            var merchant = new Merchant
            {
                MerchantId = store.State.NextMerchantId++,
                Name = Str(lead, "BusinessName").ToUpperInvariant(),
                Address = Str(lead, "Address"), City = Str(lead, "City"), State = Str(lead, "State"), Zip = Str(lead, "Zip"), Email = Str(lead, "Email"),
                Password = RandomNumberGenerator.GetInt32(1000, 10000).ToString(),
                CreditLimit = 500, DailyLimit = 250, BillingType = 1, PaymentType = 0, Status = 3, DueInDays = 7, AchMessage = "",
                Terminals = new List<Terminal> { new Terminal { TerminalId = store.State.NextTerminalId++, SerialNumber = serial } },
                Commissions = new Dictionary<string, decimal>(template.Commissions)
            };
            store.State.Merchants.Add(merchant);
            store.Save();
            store.Send(new { Kind = "email", Time = DateTime.Now, To = merchant.Email, Subject = "Your merchant account",
                Body = $"Merchant {merchant.MerchantId}, terminal {merchant.Terminals[0].TerminalId}, merchant password {merchant.Password}" });
            return Results.Text(merchant.MerchantId.ToString());
        }

        /// <summary>
        /// Starts a micro-debit (its amount goes to the outbox, as the bank statement would show it).
        /// With an Authorization header (its Bearer token checked) the answer is BaseResponse&lt;bool&gt;
        /// (Message = the transaction id); without, the transaction id as plain text, 0 when refused.
        /// </summary>
        static IResult ValidateAccount(Store store, JsonNode body, HttpRequest request)
        {
            var authorized = !string.IsNullOrEmpty(request.Headers.Authorization);
            if (authorized && BearerRefusal(store, request) is IResult refusal) return refusal;
            var account = body["Account"];
            if (!BankAccountValid(account))
                return authorized ? Ok(new { ErrorCode = 400, Message = "Invalid routing or account number", Data = false }) : Results.Text("0");
            var validation = new AchValidation
            {
                TransactionId = store.State.NextAchTransaction++,
                SerialNumber = Str(body, "SerialNumber"),
                RoutingNumber = Str(account, "RoutingNumber"),
                AccountNumber = Str(account, "AccountNumber"),
                DebitedAmount = RandomNumberGenerator.GetInt32(1, 100) / 100m
            };
            store.State.AchValidations.Add(validation);
            store.Save();
            store.Send(new { Kind = "ach", Time = DateTime.Now, validation.TransactionId, validation.RoutingNumber,
                AccountNumber = "****" + validation.AccountNumber.Substring(validation.AccountNumber.Length - 4), validation.DebitedAmount });
            var id = validation.TransactionId.ToString();
            return authorized ? Ok(new { ErrorCode = 0, Message = id, Data = true }) : Results.Text(id);
        }

        /// <summary>true when the amount is that of the micro-debit; three wrong amounts lock the validation.</summary>
        static IResult CheckBilling(Store store, JsonNode body, HttpRequest request)
        {
            var validation = store.State.AchValidations.FirstOrDefault(v => v.TransactionId == Int(body, "TransactionId"));
            if (validation == null || validation.FailedAttempts >= 3) return Results.Text("false");
            if (Dec(body, "DebitedAmount") == validation.DebitedAmount) validation.Validated = true; else validation.FailedAttempts++;
            store.Save();
            return Results.Text(Dec(body, "DebitedAmount") == validation.DebitedAmount ? "true" : "false");
        }

        #endregion
    }
}
