/*
 * Declares the data shapes the app moves between its local SQLite store, the back-office web API
 * and its screens, plus a few small helpers. Catalog and ProductGrouper are table rows marked with
 * sqlite-net attributes. The response and data classes are filled by Json.NET, and several of them
 * map "Field"-suffixed JSON keys onto plain property names. The request classes describe outgoing
 * bodies, and those deriving from BaseRequest read the merchant identity from App.Initializer at
 * the moment they are read. Each ProductsCollection subclass fills Products once in its
 * constructor from a Database query, while FormField, AccountInformation and RegistrationStep
 * carry form input and registration-flow state.
 */
using System;
using System.Collections.Generic;
using SQLite;

namespace IxvoLor
{
    /// <summary>
    /// Table row for one catalog entry: SQLite assigns ID on insert, and Code is indexed so lookups
    /// by product code avoid a full table scan.
    /// </summary>
    public class Catalog
    {
        [PrimaryKey, AutoIncrement]
        public int ID { get; set; }
        [Indexed]
        public int Code { get; set; }
        /// <summary>
        /// NotNull makes the column NOT NULL, so inserting a Catalog whose Denomination,
        /// PercentComission or ProductName is null fails at the database rather than storing a gap.
        /// </summary>
        [NotNull]
        public string Denomination { get; set; }
        /// <summary>
        /// The commission is kept as text here, while DenominationCommission carries it as a
        /// decimal, so values need an explicit conversion when copied between the two.
        /// </summary>
        [NotNull]
        public string PercentComission { get; set; }
        [NotNull]
        public string ProductName { get; set; }
    }

    /// <summary>
    /// Stored grouper row that supplies BaseClass with an image path and an image text, both
    /// derived only from GrouperId.
    /// </summary>
    public class ProductGrouper : BaseClass
    {
        [PrimaryKey, AutoIncrement]
        public int ID { get; set; }
        [Indexed]
        public int GrouperId { get; set; }
        public string Name { get; set; }
        public int CarrierId { get; set; }
        public string CountryCode3 { get; set; }
        public string InquiryId { get; set; }
        public EGrouperStatus Status { get; set; }

        /// <summary>
        /// Computed on every read rather than held in a field, so it follows any later change to
        /// GrouperId.
        /// </summary>
        public string ImagePath => GetImagePath();

        public override string GetImagePath()
        {
            // GrouperId is turned into text and passed through ProductGrouperImageName, and the
            // resulting name is resolved by DownloadedImagePath with its flag set to false.
            return ImagePathHelper.DownloadedImagePath(ImagePathHelper.ProductGrouperImageName(GrouperId.ToString()), false);
        }

        public override string GetImageText()
        {
            // For a GrouperId of 12 this yields "Grouper_12".
            return $"Grouper_{GrouperId}";
        }
    }

    /// <summary>
    /// Adds the money fields of an order to the merchant identity inherited from BaseRequest;
    /// decimal keeps cent amounts exact, so 10.10 plus 0.25 is exactly 10.35.
    /// </summary>
    public class BaseOrderRequest : BaseRequest
    {
        public decimal Amount { get; set; }
        public decimal Fee { get; set; }
        public decimal Tax { get; set; }
        public string ProductMainCode { get; set; }
    }

    /// <summary>
    /// Every property is get-only and computed, reading App.Initializer or the clock on each
    /// access, so a serialized request carries the merchant values current at serialization time
    /// and needs no setup before it is sent.
    /// </summary>
    public class BaseRequest
    {
        public int MerchantId => App.Initializer.Merchant.MerchantId;
        public int TerminalId => App.Initializer.Merchant.TerminalId;
        public string SerialNumber => App.Initializer.Merchant.SerialNumber;
        /// <summary>
        /// SystemType comes from the static Initializer.GetSystemType, not from the App.Initializer
        /// instance that the other members use.
        /// </summary>
        public string SystemType => Initializer.GetSystemType();
        /// <summary>
        /// Formatted with DateTime.Now.ToString(), so it follows the current culture's default
        /// format and changes between reads.
        /// </summary>
        public string OrderDate => DateTime.Now.ToString();
    }

    /// <summary>
    /// Generic reply envelope: ErrorCode and Message describe the outcome, and Data holds the
    /// payload of type T.
    /// </summary>
    public class BaseResponse<T>
    {
        public int ErrorCode { get; set; }
        public string Message { get; set; }
        public T Data { get; set; }
    }

    /// <summary>
    /// UpdateNeeded is a nullable DateTime here, so a missing or null value deserializes to null;
    /// the response classes below that declare UpdateNeeded as a string take the raw text instead.
    /// </summary>
    public class BSApiBaseResponse
    {
        public int Status { get; set; }
        public string ErrorMessage { get; set; }
        public DateTime? UpdateNeeded { get; set; }
    }

    /// <summary>
    /// Billing snapshot read from JSON whose keys end in "Field". Each JsonProperty maps one such
    /// key onto a property, so a property can be renamed freely, but changing an attribute string
    /// breaks the mapping.
    /// </summary>
    public class MerchantBillingInfoData
    {
        [Newtonsoft.Json.JsonProperty("todaySalesField")]
        public decimal TodaySales { get; set; }
        [Newtonsoft.Json.JsonProperty("creditLimitField")]
        public decimal CreditLimit { get; set; }
        [Newtonsoft.Json.JsonProperty("dailyLimitField")]
        public decimal DailyLimit { get; set; }
        [Newtonsoft.Json.JsonProperty("currentBalanceField")]
        public decimal CurrentBalance { get; set; }
        [Newtonsoft.Json.JsonProperty("availableField")]
        public decimal Available { get; set; }
        [Newtonsoft.Json.JsonProperty("billingTypeField")]
        public MerchantBillingType BillingType { get; set; }
        [Newtonsoft.Json.JsonProperty("paymentTypeField")]
        public MerchantPaymentType PaymentType { get; set; }
        /// <summary>
        /// Non-nullable, so a response without this key leaves DueDate at DateTime.MinValue.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("dueDateField")]
        public DateTime DueDate { get; set; }
        [Newtonsoft.Json.JsonProperty("achMessageField")]
        public string AchMessage { get; set; }
        [Newtonsoft.Json.JsonProperty("statusField")]
        public MerchantStatus Status { get; set; }
        /// <summary>
        /// ErrorCode is text in this shape but an int in MerchantInvoicesData, so the two error
        /// codes are not directly comparable.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("errorCodeField")]
        public string ErrorCode { get; set; }
        [Newtonsoft.Json.JsonProperty("errorMessageField")]
        public string ErrorMessage { get; set; }
    }

    /// <summary>
    /// Outer wrapper in which Status and ErrorMessage report the call and Data holds the billing
    /// figures; GetMerchantBillingInfo returns this type.
    /// </summary>
    public class MerchantBillingInfoResponse
    {
        public MerchantBillingInfoData Data { get; set; }
        public int Status { get; set; }
        public string ErrorMessage { get; set; }
        public string UpdateNeeded { get; set; }
    }

    public class MerchantCatalog
    {
        /// <summary>
        /// The JSON key is "ProductCode" while the property is Code, the same name as the Code
        /// column of Catalog.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("ProductCode")]
        public int Code { get; set; }
        /// <summary>
        /// One entry per denomination, each carrying its own commission.
        /// </summary>
        public IEnumerable<DenominationCommission> DenominationCommission { get; set; }
        public string ProductName { get; set; }
    }

    public class DenominationCommission
    {
        public string Denomination { get; set; }
        /// <summary>
        /// Read from the JSON key "Commission".
        /// </summary>
        [Newtonsoft.Json.JsonProperty("Commission")]
        public decimal PercentCommission { get; set; }
    }

    public class MerchantCatalogResponse
    {
        public IEnumerable<MerchantCatalog> Data { get; set; }
        public int Status { get; set; }
        public string ErrorMessage { get; set; }
        public string UpdateNeeded { get; set; }
    }

    public class MerchantInvoice
    {
        [Newtonsoft.Json.JsonProperty("invoiceNumberField")]
        public int InvoiceNumber { get; set; }
        [Newtonsoft.Json.JsonProperty("invoiceDateField")]
        public DateTime InvoiceDate { get; set; }
        [Newtonsoft.Json.JsonProperty("subtotalAmountField")]
        public decimal SubtotalAmount { get; set; }
        [Newtonsoft.Json.JsonProperty("totalAmountField")]
        public decimal TotalAmount { get; set; }
        [Newtonsoft.Json.JsonProperty("invoiceStatusField")]
        public MerchantInvoiceStatus InvoiceStatus { get; set; }
        /// <summary>
        /// Derived from InvoiceStatus and never set from JSON, since it has no setter. Paid gives
        /// green, Returned gives red and SentToCollect gives orange, while Opened and any unlisted
        /// status both fall back to gray.
        /// </summary>
        public Xamarin.Forms.Color InvoiceStatusColor
        {
            get
            {
                switch (InvoiceStatus)
                {
                    case MerchantInvoiceStatus.Opened:
                        return Xamarin.Forms.Color.Gray;
                    case MerchantInvoiceStatus.SentToCollect:
                        return Xamarin.Forms.Color.Orange;
                    case MerchantInvoiceStatus.Returned:
                        return Xamarin.Forms.Color.Red;
                    case MerchantInvoiceStatus.Paid:
                        return Xamarin.Forms.Color.Green;
                    default:
                        return Xamarin.Forms.Color.Gray;
                }
            }
        }
        [Newtonsoft.Json.JsonProperty("paidDateField")]
        public DateTime PaidDate { get; set; }
        [Newtonsoft.Json.JsonProperty("discountAmountField")]
        public decimal DiscountAmount { get; set; }
        /// <summary>
        /// Line items of the invoice; each MerchantInvoiceDetails maps its own "Field"-suffixed
        /// keys.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("detailsField")]
        public IEnumerable<MerchantInvoiceDetails> Details { get; set; }
    }

    public class MerchantInvoiceDetails
    {
        [Newtonsoft.Json.JsonProperty("detailIdField")]
        public int DetailId { get; set; }
        [Newtonsoft.Json.JsonProperty("transactionDateTimeField")]
        public DateTime TransactionDateTime { get; set; }
        [Newtonsoft.Json.JsonProperty("productCodeField")]
        public int ProductCode { get; set; }
        [Newtonsoft.Json.JsonProperty("productNameField")]
        public string ProductName { get; set; }
        [Newtonsoft.Json.JsonProperty("denominationField")]
        public decimal Denomination { get; set; }
        [Newtonsoft.Json.JsonProperty("discountField")]
        public decimal Discount { get; set; }
        [Newtonsoft.Json.JsonProperty("totalField")]
        public decimal TotalAmount { get; set; }
        [Newtonsoft.Json.JsonProperty("referenceNumberField")]
        public int ReferenceNumber { get; set; }
    }

    public class MerchantInvoicesData
    {
        [Newtonsoft.Json.JsonProperty("invoicesField")]
        public IEnumerable<MerchantInvoice> Invoices { get; set; }
        [Newtonsoft.Json.JsonProperty("errorCodeField")]
        public int ErrorCode { get; set; }
        [Newtonsoft.Json.JsonProperty("errorMessageField")]
        public string ErrorMessage { get; set; }
    }

    /// <summary>
    /// Returned by both GetMerchantInvoices and GetMerchantInvoiceDetails in MerchantBilling.
    /// </summary>
    public class MerchantInvoicesResponse
    {
        public MerchantInvoicesData Data { get; set; }
        public int Status { get; set; }
        public string ErrorMessage { get; set; }
        public string UpdateNeeded { get; set; }
    }

    /// <summary>
    /// OrderCount arrives as its own value and is not computed from the Orders list.
    /// </summary>
    public class PendingOrdersResponse
    {
        public List<PendingOrder> Orders { get; set; }
        public int OrderCount { get; set; }
        public int Status { get; set; }
        public string ErrorMessage { get; set; }
        public DateTime? UpdateNeeded { get; set; }
    }

    /// <summary>
    /// Unlike the BaseRequest subclasses, its credentials come from PosCredentials setters, so they
    /// are sent only if the caller fills them in.
    /// </summary>
    public class ComcastPlansProductsRequest : PosCredentials
    {
        public string PhoneNumber { get; set; }
        public string ZipCode { get; set; }
    }

    public class ComcastPlansProductsResponse
    {
        public ComcastPlansProductsData Data { get; set; }
        public int Status { get; set; }
        public string ErrorMessage { get; set; }
    }

    /// <summary>
    /// Plans lists the offered plans as code and name pairs, and ResponseCode and
    /// ResponseDescription report the inquiry result apart from the outer Status.
    /// </summary>
    public class ComcastPlansProductsData
    {
        public PlanData[] Plans { get; set; }
        public string ReferenceNumber { get; set; }
        public int ResponseCode { get; set; }
        public string ResponseDescription { get; set; }
    }

    /// <summary>
    /// PlansProducts passes an array of these to Database.GetPlansProducts to pick the products it
    /// holds.
    /// </summary>
    public class PlanData
    {
        public string Code { get; set; }
        public string Name { get; set; }
    }

    /// <summary>
    /// Only MerchantId is computed from App.Initializer; the caller must set ProductMainCode.
    /// </summary>
    public class PortInCarriersRequest
    {
        public int MerchantId => App.Initializer.Merchant.MerchantId;
        public string ProductMainCode { get; set; }
    }

    /// <summary>
    /// Plain settable credentials. TerminalId is a string here, although BaseRequest exposes it as
    /// an int.
    /// </summary>
    public class PosCredentials
    {
        public int MerchantId { get; set; }
        public string MerchantPassword { get; set; }
        public string SerialNumber { set; get; }
        public string TerminalId { set; get; }
    }

    /// <summary>
    /// Server form of a grouper: it carries the country name and two-letter country code that
    /// ProductGrouper does not store, and it has no local ID.
    /// </summary>
    public class ProductGrouperResponse
    {
        public int GrouperId { get; set; }
        public string Name { get; set; }
        public int CarrierId { get; set; }
        public string CountryName { get; set; }
        public string CountryCode2 { get; set; }
        public string CountryCode3 { get; set; }
        public string InquiryId { get; set; }
        public EGrouperStatus Status { get; set; }
    }

    /// <summary>
    /// Wraps a bank account together with the terminal serial number; CreateMerchantRequest nests
    /// it as its Account.
    /// </summary>
    public class AuthorizeACHRequest
    {
        public BankAccount Account { get; set; }
        public string SerialNumber { get; set; }
    }

    public class BankAccount
    {
        public string RoutingNumber { get; set; }
        public string AccountNumber { get; set; }
        public string AccountType { get; set; }
        /// <summary>
        /// Starts as an empty string, so it serializes as "" rather than null when no check number
        /// is given.
        /// </summary>
        public string CheckNumber { get; set; } = "";
    }

    /// <summary>
    /// Sends the bank authorization and the lead's business details together in one body.
    /// </summary>
    public class CreateMerchantRequest
    {
        public AuthorizeACHRequest Account { get; set; }
        public AccountInformation Lead { get; set; }
    }

    /// <summary>
    /// Adds the order number to the order amounts and the merchant identity inherited through
    /// BaseOrderRequest.
    /// </summary>
    public class RemovePendingOrderRequest : BaseOrderRequest
    {
        public int OrderNumber { get; set; }
    }

    /// <summary>
    /// The merchant identity is inherited from BaseRequest, so the caller sets only the requested
    /// mode.
    /// </summary>
    public class ToggleDemoModeRequest : BaseRequest
    {
        public EToggleDemoMode DemoModeValue { get; set; }
    }

    public class ToggleDemoModeResponse
    {
        public bool Result { get; set; }
    }

    /// <summary>
    /// Toll inquiry reply: ResponseParameters holds the looked-up document and the list of unpaid
    /// documents together with their combined total.
    /// </summary>
    public class TollDocumentInquiryResponse
    {
        public int ResponseCode { get; set; }
        public string ResponseDescription { get; set; }
        public TollDocumentInquiryResponseParameters ResponseParameters { get; set; }
    }

    public class TollDocumentInquiryResponseParameters
    {
        public string InquiryReferenceNumber { get; set; }
        public int TransactionId { get; set; }
        public string MessageFromTollAuthority { get; set; }
        public decimal UnpaidDocumentsTotalAmount { get; set; }
        public TollDocument RequestedDocument { get; set; }
        public List<TollDocument> UnpaidDocuments { get; set; }
    }

    public class TollDocument
    {
        public string DocumentNumber { get; set; }
        public decimal Amount { get; set; }
        public DocumentType Type { get; set; }
    }

    /// <summary>
    /// With no JsonProperty attributes, the property names, including TransporderNumber as spelled,
    /// become the JSON keys when the request is serialized.
    /// </summary>
    public class SunPassTransInfoRequest : PosCredentials
    {
        public string TransporderNumber { get; set; }
        public string ProductCode { get; set; }
        public string CarrierName { get; set; }
    }

    public class SunPassTransInfoResponse
    {
        public SunPassTransInfoData ResponseParameters { get; set; }
        public int ResponseCode { get; set; }
        public string ResponseDescription { get; set; }
    }

    /// <summary>
    /// CurrentBalance is a double while MinimumAmountToLoad is a decimal, so comparing the two
    /// needs an explicit conversion.
    /// </summary>
    public class SunPassTransInfoData
    {
        public double CurrentBalance { get; set; }
        public string InquiryReferenceNumber { get; set; }
        public decimal MinimumAmountToLoad { get; set; }
    }

    /// <summary>
    /// Describes one input field on a form: its display settings, the user's text and the check
    /// applied to that text.
    /// </summary>
    public class FormField
    {
        public string Label { get; set; }
        public bool IsVisible { get; set; }
        public bool IsMandatory { get; set; }
        public TypeText TypeText { get; set; }
        public string InvalidInputText { get; set; }
        /// <summary>
        /// The default accepts any input, so a field without its own validator always passes the
        /// check.
        /// </summary>
        public Func<string, bool> Validator { get; set; } = x => true;
        /// <summary>
        /// InputData and Data start as a single space rather than as empty strings, and
        /// String.IsNullOrWhiteSpace treats that space as blank.
        /// </summary>
        public string InputData { get; set; } = " ";
        public string Data { get; set; } = " ";
        public KeyboardFace Keyboard { get; set; } = KeyboardFace.Alpha;
        /// <summary>
        /// An optional field that is blank passes without consulting Validator, while a mandatory
        /// field, or an optional one with text, is valid only if Validator returns true. For
        /// example, an optional field holding " " returns true, and a mandatory field holding " "
        /// calls Validator(" ").
        /// </summary>
        public bool IsValid()
        {
            if (!IsMandatory && String.IsNullOrWhiteSpace(InputData))
            {
                return true;
            }
            else
            {
                return Validator(InputData);
            }
        }
    }

    /// <summary>
    /// The base constructor runs first, and then Products is replaced with the database's products
    /// for the given plans.
    /// </summary>
    public class PlansProducts : ProductsCollection
    {
        public PlansProducts(Database productsDatabase, PlanData[] plansAvailable) : base(productsDatabase)
        {
            Products = productsDatabase.GetPlansProducts(plansAvailable);
        }
    }

    public class PrinterDevice
    {
        public string Name { get; set; }
        public string Address { get; set; }
        public PrinterConnectionType ConnectionType { get; set; }
    }

    /// <summary>
    /// Both constructors query the carrier's products, the second narrowing them to one
    /// ProductType_Old, and pass the result through CombineProductsAndGroupers before storing it.
    /// </summary>
    public class CarrierProduct : ProductsCollection
    {
        public CarrierProduct(Database carrierDatabase, Carrier c)
            : base(carrierDatabase)
        {
            Products = carrierDatabase.CombineProductsAndGroupers(carrierDatabase.GetProductsByCarrier(c.ID));
        }
        public CarrierProduct(Database carrierDatabase, Carrier c, ProductType_Old type)
            : base(carrierDatabase)
        {
            Products = carrierDatabase.CombineProductsAndGroupers(carrierDatabase.GetProductsByCarrierAndType(c.ID, type));
        }
    }

    /// <summary>
    /// Unlike CarrierProduct, the products of one grouper are stored as the database returns them,
    /// without CombineProductsAndGroupers.
    /// </summary>
    public class GroupedProducts : ProductsCollection
    {
        public GroupedProducts(Database database, int grouperId) : base(database)
        {
            Products = database.GetProductsByGrouper(grouperId);
        }
        public GroupedProducts(Database database, int grouperId, ProductType_Old type) : base(database)
        {
            Products = database.GetProductsByGrouperAndType(grouperId, type);
        }
    }

    /// <summary>
    /// Products come from GetDirtectTvProducts and are combined with groupers in the same way as in
    /// CarrierProduct.
    /// </summary>
    public class OtherCards : ProductsCollection
    {
        public OtherCards(Database productsDatabase) : base(productsDatabase)
        {
            Products = productsDatabase.CombineProductsAndGroupers(productsDatabase.GetDirtectTvProducts());
        }
    }

    /// <summary>
    /// Registration lead details. SerialNumber is read from the merchant when the object is built,
    /// because field initializers run before the constructor body that sets Source.
    /// </summary>
    public class AccountInformation
    {
        public string SerialNumber { get; set; } = App.Initializer.Merchant.SerialNumber;
        public string BusinessName { get; set; }
        public string Address { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }
        public string Country { get; set; }
        public string Phone { get; set; }
        public string Email { get; set; }
        public string ContactName { get; set; }
        public EPaymentType PaymentType { get; set; } = EPaymentType.Unknown;
        public EAppSource Source { get; set; }

        public AccountInformation()
        {
            Source = App.Initializer.Source();
        }

        public string ResaleCertificate { get; set; }
        public int PromoCode { get; set; }
        public int AgentId { get; set; }
        public int MerchantId { get; set; }
        public string SalesStage { get; set; }

        /// <summary>
        /// Resolved through DependencyService on every read, so a platform implementation of
        /// IDeviceIdentifier must be registered before this property is read or serialized.
        /// </summary>
        public string AppRegistrationOrigin => Xamarin.Forms.DependencyService.Get<IDeviceIdentifier>().GetApplicationIdentifier();

        /// <summary>
        /// A non-zero PromoCode wins; otherwise a non-zero AgentId gets an "AG@" prefix, and with
        /// both at zero a single space comes back. For example, PromoCode 512 gives "512", and
        /// PromoCode 0 with AgentId 37 gives "AG@37".
        /// </summary>
        public string PromoCodeText()
        {
            if (PromoCode == 0)
            {
                if (AgentId == 0)
                {
                    return " ";
                }
                else
                {
                    return string.Format("AG@{0}", AgentId);
                }
            }
            return PromoCode.ToString();
        }
    }

    public class AccountBillingInformation
    {
        public string RoutingNumber { get; set; }
        public string AccountNumber { get; set; }

    }

    /// <summary>
    /// One step of the registration flow: Page builds its screen, and equality compares Step only,
    /// so two steps with different titles count as equal.
    /// </summary>
    public class RegistrationStep
    {
        public Steps Step { get; set; }
        public string Title { get; set; }

        public RegistrationStep(Steps step, string title)
        {
            this.Step = step;
            this.Title = title;
        }

        /// <summary>
        /// Creates a new page on every call, so each caller gets a fresh instance; any Step not
        /// listed here returns HomePage.
        /// </summary>
        public Xamarin.Forms.ContentPage Page()
        {
            switch (Step)
            {
                case Steps.Account:
                    return new IxvoLor.RegisterPage();
                case Steps.Ach:
                    return new IxvoLor.RegisterBillingPage();
                case Steps.Review:
                    return new IxvoLor.RegisterReviewPage();
                case Steps.ValidateBilling:
                    return new IxvoLor.RegisterValidatePage();
                default:
                    return new IxvoLor.HomePage();
            }
        }

        public override bool Equals(object obj)
        {
            // The is-test fails for null and for other types, so those compare unequal; Title
            // plays no part in the comparison.
            return obj is RegistrationStep && this.Step == (obj as RegistrationStep).Step;
        }

        /// <summary>
        /// Hashes the Step alone, so two equal steps hash alike and a hash-based set or dictionary
        /// treats them as the same key.
        /// </summary>
        public override int GetHashCode()
        {
            return Step.GetHashCode();
        }
    }

    public class CarrierService
    {
        public string Name { get; set; }
        public int Id { get; set; }
    }

    /// <summary>
    /// Activation order that inherits the amounts and the merchant identity, and holds the SIM,
    /// device, contact and old-carrier port-in details in one flat body.
    /// </summary>
    public class SimActivationOrder : BaseOrderRequest
    {
        public string SimNumber { get; set; }
        public string EZCodeNumber { get; set; }
        public string Imei { get; set; }
        public string ActivatedPhone { get; set; }
        public string ContactEmail { get; set; }
        public string ContactPhone { get; set; }
        public string ContactZipCode { get; set; }
        public string AreaCode { get; set; }
        public bool PortInAfterActivate { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string PhoneToPort { get; set; }
        public string StreetNumber { get; set; }
        public string StreetName { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string OldAccountNumber { get; set; }
        public string OldAccountPassword { get; set; }
        public string OldCarrierName { get; set; }
        public int OldCarrierId { get; set; }
    }

    /// <summary>
    /// Follows the same pattern as OtherCards, but with the bill-payment toll products.
    /// </summary>
    public class BillPaymentTolls : ProductsCollection
    {
        public BillPaymentTolls(Database productsDatabase) : base(productsDatabase)
        {
            Products = productsDatabase.CombineProductsAndGroupers(productsDatabase.GetBillPaymentTollsProducts());
        }
    }
}
