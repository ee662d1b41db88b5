/*
 * Collects Clover intent action names, extra keys and card entry bit masks as static string and
 * int fields, so Android intents can be built and read without repeating literals. Intent actions
 * and extra keys are matched as exact strings, so the "com.clover.intent" and "clover.intent"
 * prefixes are not interchangeable, even where the rest of a name agrees. MainBroadcastReceiver
 * reads ACTION_PAYMENT_PROCESSED and EXTRA_CLOVER_ORDER_ID from here. The int masks near the end
 * are built from earlier fields, which matters because static initializers run in declaration
 * order.
 */
namespace IxvoLor.Droid
{
    /// <summary>
    /// Fields are static rather than const, so each is read at run time through the class; the
    /// class itself has no instance members.
    /// </summary>
    public class Intents
    {

        /// <summary>
        /// Action names are compared as whole strings, so a mistyped or re-prefixed value matches
        /// nothing rather than raising an error.
        /// </summary>
        public static string ACTION_START_REGISTER = "com.clover.intent.action.START_REGISTER";

        public static string ACTION_ITEM_SELECT = "com.clover.intent.action.ITEM_SELECT";

        public static string ACTION_START_PRINT_RECEIPTS = "com.clover.intent.action.START_PRINT_RECEIPTS";

        public static string ACTION_START_CUSTOMER_PROFILE = "com.clover.intent.action.START_CUSTOMER_PROFILE";

        /// <summary>
        /// ACTION_CLOVER_PAY and ACTION_PAY further down share the PAY suffix but differ in prefix,
        /// so they name two different actions.
        /// </summary>
        public static string ACTION_CLOVER_PAY = "com.clover.intent.action.PAY";
        public static string ACTION_MODIFY_ORDER = "clover.intent.action.MODIFY_ORDER";
        public static string ACTION_MODIFY_AMOUNT = "clover.intent.action.MODIFY_AMOUNT";
        public static string ACTION_MANUAL_PAY = "clover.intent.action.MANUAL_PAY";
        public static string ACTION_MANUAL_REFUND = "clover.intent.action.MANUAL_REFUND";

        public static string ACTION_START_APP_DETAIL = "clover.intent.action.START_APP_DETAIL";

        public static string ACTION_START_ORDER_MANAGE = "clover.intent.action.START_ORDER_MANAGE";

        public static string ACTION_ADD_TIP = "clover.intent.action.ADD_TIP";
        public static string ACTION_CUSTOMER_ADD_TIP = "clover.intent.action.CUSTOMER_ADD_TIP";
        public static string ACTION_CLOSEOUT = "clover.intent.action.CLOSEOUT";
        public static string ACTION_CLOSEOUT_BATCH = "clover.intent.action.CLOSEOUT_BATCH";
        public static string ACTION_CLOSEOUT_BATCH_SCHEDULED = "clover.intent.action.CLOSEOUT_BATCH_SCHEDULED";

        public static string ACTION_START_TRANSACTION_DETAIL = "clover.intent.action.START_TRANSACTION_DETAIL";

        /// <summary>
        /// The REQUEST_ and UPDATE_PAYMENT_REMOTE_VIEWS values repeat the word ACTION inside the
        /// string itself; the value, not the field name, is what gets matched.
        /// </summary>
        public static string ACTION_REQUEST_PAYMENT_REMOTE_VIEWS = "clover.intent.action.ACTION_REQUEST_PAYMENT_REMOTE_VIEWS";

        public static string ACTION_UPDATE_PAYMENT_REMOTE_VIEWS = "clover.intent.action.ACTION_UPDATE_PAYMENT_REMOTE_VIEWS";

        public static string ACTION_AUTHENTICATE_EMPLOYEE = "clover.intent.action.AUTHENTICATE_EMPLOYEE";


        public static string ACTION_REQUEST_ROLE = "com.clover.intent.action.REQUEST_ROLE";

        /// <summary>
        /// The SECURE_ values carry a START_ prefix that their field names lack, so a text search
        /// for the field name won't find the raw string.
        /// </summary>
        public static string ACTION_SECURE_PAY = "clover.intent.action.START_SECURE_PAYMENT";
        public static string ACTION_SECURE_CARD_DATA = "clover.intent.action.START_SECURE_CARD_DATA";

        public static string ACTION_CUSTOMER_TENDER = "clover.intent.action.CUSTOMER_TENDER";
        public static string ACTION_MERCHANT_TENDER = "clover.intent.action.MERCHANT_TENDER";

        public static string ACTION_SCAN = "clover.intent.action.BARCODE_SCAN";

        public static string ACTION_PAY = "clover.intent.action.PAY";

        public static string ACTION_BILL_SPLIT = "com.clover.intent.action.BILL_SPLIT";

        public static string ACTION_GIFT_CARD_TX = "clover.intent.action.GIFT_CARD_TX";

        public static string ACTION_REFUND = "clover.intent.action.REFUND";

        public static string ACTION_STORE_CREDIT = "clover.intent.action.STORE_CREDIT";

        public static string ACTION_ORDER_CREATED = "com.clover.intent.action.ORDER_CREATED";
        public static string ACTION_LINE_ITEM_ADDED = "com.clover.intent.action.LINE_ITEM_ADDED";

        /// <summary>
        /// ORDER_CREATED, LINE_ITEM_ADDED, PAYMENT_PROCESSED and ORDER_SAVED use the com.clover
        /// prefix. MainBroadcastReceiver's IntentFilter repeats the PAYMENT_PROCESSED text as a
        /// literal, so changing it here alone would make the filter and the Action check in
        /// OnReceive disagree.
        /// </summary>
        public static string ACTION_PAYMENT_PROCESSED = "com.clover.intent.action.PAYMENT_PROCESSED";
        public static string ACTION_ORDER_SAVED = "com.clover.intent.action.ORDER_SAVED";
        /// <summary>
        /// ACTIVE_REGISTER_ORDER, by contrast, drops the com. prefix.
        /// </summary>
        public static string ACTION_ACTIVE_REGISTER_ORDER = "clover.intent.action.ACTIVE_REGISTER_ORDER";

        /// <summary>
        /// The V1 actions come in START/STOP or SHOW/HIDE pairs for each stage.
        /// </summary>
        public static string ACTION_V1_ACTIVE_PAY_ORDER = "clover.intent.action.V1_ACTIVE_PAY_ORDER";

        public static string ACTION_V1_ORDER_BUILD_START = "clover.intent.action.V1_ORDER_BUILD_START";
        public static string ACTION_V1_ORDER_BUILD_STOP = "clover.intent.action.V1_ORDER_BUILD_STOP";

        public static string ACTION_V1_PAY_BUILD_SHOW = "clover.intent.action.V1_PAY_BUILD_SHOW";
        public static string ACTION_V1_PAY_BUILD_HIDE = "clover.intent.action.V1_PAY_BUILD_HIDE";

        public static string ACTION_V1_PAY_BUILD_START = "clover.intent.action.V1_PAY_BUILD_START";
        public static string ACTION_V1_PAY_BUILD_STOP = "clover.intent.action.V1_PAY_BUILD_STOP";

        public static string ACTION_V1_PAY_EXECUTE_START = "clover.intent.action.V1_PAY_EXECUTE_START";
        public static string ACTION_V1_PAY_EXECUTE_STOP = "clover.intent.action.V1_PAY_EXECUTE_STOP";

        /// <summary>
        /// The extra keys follow; each names a value in an Intent's extras bundle, read back with
        /// the matching Get...Extra call using the identical key.
        /// </summary>
        public static string EXTRA_TRANSACTION = "clover.intent.extra.TRANSACTION";
        public static string EXTRA_ORDER_ID = "clover.intent.extra.ORDER_ID";
        public static string EXTRA_ORDER = "clover.intent.extra.ORDER";
        /// <summary>
        /// EXTRA_CLOVER_ORDER_ID differs from EXTRA_ORDER_ID only by the com. prefix. The receiver
        /// reads this one, and GetStringExtra returns null if the intent carries the value under
        /// the other key.
        /// </summary>
        public static string EXTRA_CLOVER_ORDER_ID = "com.clover.intent.extra.ORDER_ID";
        public static string EXTRA_CLOSEOUT_ALLOW_OPEN_TABS = "clover.intent.extra.CLOSEOUT_ALLOW_OPEN_TABS";
        public static string EXTRA_CLOSEOUT_BATCHID = "clover.intent.extra.CLOSEOUT_BATCHID";
        public static string EXTRA_CLOVER_LINE_ITEM_ID = "com.clover.intent.extra.LINE_ITEM_ID";
        public static string EXTRA_CLOVER_ITEM_ID = "com.clover.intent.extra.ITEM_ID";
        /// <summary>
        /// EXTRA_CLOVER_PAYMENT_ID and EXTRA_PAYMENT_ID below likewise differ only in prefix.
        /// </summary>
        public static string EXTRA_CLOVER_PAYMENT_ID = "com.clover.intent.extra.PAYMENT_ID";
        /// <summary>
        /// This tender label key and EXTRA_TENDER further down also share a suffix but not a
        /// prefix.
        /// </summary>
        public static string EXTRA_CLOVER_TENDER_LABEL_KEY = "com.clover.intent.extra.TENDER";
        public static string EXTRA_AMOUNT = "clover.intent.extra.AMOUNT";
        public static string EXTRA_TIPPABLE_AMOUNT = "clover.intent.extra.TIPPABLE_AMOUNT";
        public static string EXTRA_CURRENCY = "clover.intent.extra.CURRENCY";

        public static string EXTRA_MERCHANT_ID = "clover.intent.extra.MERCHANT_ID";
        public static string EXTRA_PAYMENT_ID = "clover.intent.extra.PAYMENT_ID";
        public static string EXTRA_PAYMENT_IDS = "clover.intent.extra.PAYMENT_IDS";

        public static string EXTRA_NOTE = "clover.intent.extra.NOTE";

        public static string EXTRA_LINE_ITEM_IDS = "clover.intent.extra.LINE_ITEM_IDS";
        public static string EXTRA_LINE_ITEM_PAYMENTS = "clover.intent.extra.LINE_ITEM_PAYMENTS";

        public static string EXTRA_DISABLED_TENDER_IDS = "clover.intent.extra.DISABLED_TENDER_IDS";

        public static string EXTRA_ASK_FOR_TIP = "clover.intent.extra.ASK_FOR_TIP";

        public static string EXTRA_CUSTOMER_ID = "clover.intent.extra.CUSTOMER_ID";
        /// <summary>
        /// The CUSTOMER_V3 key text ends in CUSTOMERV3, with no underscore, unlike the field name.
        /// </summary>
        public static string EXTRA_CUSTOMER_V3 = "com.clover.intent.extra.CUSTOMERV3";

        public static string EXTRA_EMPLOYEE_ID = "clover.intent.extra.EMPLOYEE_ID";

        public static string EXTRA_CLIENT_ID = "clover.intent.extra.CLIENT_ID";
        public static string EXTRA_TIP_AMOUNT = "clover.intent.extra.TIP_AMOUNT";

        public static string EXTRA_APP = "clover.intent.extra.APP";
        public static string EXTRA_APP_PACKAGE_NAME = "clover.intent.extra.APP_PACKAGE_NAME";
        public static string EXTRA_APP_ID = "clover.intent.extra.APP_ID";
        public static string EXTRA_TARGET_SUBSCRIPTION_ID = "clover.intent.extra.TARGET_SUBSCRIPTION_ID";
        /// <summary>
        /// OBEY_AUTO_LOGOUT is the only key in this APP group with the com.clover prefix; its
        /// neighbours use clover.intent.
        /// </summary>
        public static string EXTRA_OBEY_AUTO_LOGOUT = "com.clover.intent.extra.OBEY_AUTO_LOGOUT";
        public static string EXTRA_RESULT_SUBSCRIPTION_ID = "clover.intent.extra.RESULT_SUBSCRIPTION_ID";

        public static string EXTRA_ACCOUNT = "clover.intent.extra.ACCOUNT";
        public static string EXTRA_VERSION = "clover.intent.extra.VERSION";

        public static string EXTRA_REMOTE_VIEWS = "clover.intent.extra.REMOTE_VIEWS";
        public static string EXTRA_VIEWID = "clover.intent.extra.VIEW_ID";
        public static string EXTRA_REMOTE_VIEW_SIZE = "clover.intent.extra.REMOTE_VIEW_SIZE";

        public static string EXTRA_REASON = "clover.intent.extra.REASON";

        public static string EXTRA_DIALOG = "clover.intent.extra.DIALOG";

        public static string EXTRA_PERMISSIONS = "clover.intent.extra.PERMISSIONS";

        public static string EXTRA_PACKAGE = "clover.intent.extra.PACKAGE";

        /// <summary>
        /// ROLE and the TITLE key below use the com.clover prefix, unlike the keys around them.
        /// </summary>
        public static string EXTRA_ROLE = "com.clover.intent.extra.ROLE";

        public static string EXTRA_TITLE = "com.clover.intent.extra.TITLE";

        public static string EXTRA_SHOW_CANCEL_BUTTON = "clover.intent.extra.SHOW_CANCEL_BUTTON";

        /// <summary>
        /// EXTRA_START_SCAN's value reads SCAN_START, the reverse of the field name, so code should
        /// use the field rather than retype the text.
        /// </summary>
        public static string EXTRA_START_SCAN = "clover.intent.extra.SCAN_START";
        public static string EXTRA_SHOW_PREVIEW = "clover.intent.extra.SHOW_PREVIEW";
        public static string EXTRA_SHOW_MERCHANT_PREVIEW = "clover.intent.extra.SHOW_MERCHANT_PREVIEW";
        public static string EXTRA_SHOW_CUSTOMER_PREVIEW = "clover.intent.extra.SHOW_CUSTOMER_PREVIEW";
        public static string EXTRA_LED_ON = "clover.intent.extra.LED_ON";
        public static string EXTRA_SCAN_QR_CODE = "clover.intent.extra.SCAN_QR_CODE";
        public static string EXTRA_SCAN_1D_CODE = "clover.intent.extra.SCAN_1D_CODE";
        public static string EXTRA_SHOW_CLOSE_BUTTON = "clover.intent.extra.SHOW_CLOSE_BUTTON";
        public static string EXTRA_SHOW_LED_BUTTON = "clover.intent.extra.SHOW_LED_BUTTON";
        public static string EXTRA_SCAN_X = "clover.intent.extra.SCAN_X";
        public static string EXTRA_SCAN_Y = "clover.intent.extra.SCAN_Y";

        public static string EXTRA_ALLOW_FIRE = "clover.intent.extra.ALLOW_FIRE";

        /// <summary>
        /// Explicit values pin MEDIUM to 0 and LARGE to 1, so reordering the members doesn't change
        /// the integers they convert to.
        /// </summary>
        public enum RemoteViewSize
        {
            MEDIUM = 0,
            LARGE = 1
        }

        public static string EXTRA_CURRENT_SHIFT = "clover.intent.extra.CURRENT_SHIFT";

        public static string EXTRA_TAX_AMOUNT = "clover.intent.extra.TAX_AMOUNT";
        public static string EXTRA_SERVICE_CHARGE_AMOUNT = "clover.intent.extra.SERVICE_CHARGE_AMOUNT";

        public static string EXTRA_TAXABLE_AMOUNTS = "clover.intent.extra.TAXABLE_AMOUNTS";

        public static string EXTRA_CARD_ENTRY_METHODS = "clover.intent.extra.CARD_ENTRY_METHODS";

        public static string EXTRA_DISABLE_CASHBACK = "clover.intent.extra.DISABLE_CASHBACK";
        public static string EXTRA_VOICE_AUTH_CODE = "clover.intent.extra.VOICE_AUTH_CODE";

        public static string EXTRA_IS_TESTING = "clover.intent.extra.IS_TESTING";

        public static string EXTRA_TRANSACTION_TYPE = "clover.intent.extra.TRANSACTION_TYPE";

        /// <summary>
        /// Unlike the prefixed keys, the TRANSACTION_TYPE_ fields hold short camelCase words such
        /// as payment and balanceInquiry.
        /// </summary>
        public static string TRANSACTION_TYPE_PAYMENT = "payment";

        public static string TRANSACTION_TYPE_CREDIT = "credit";

        public static string TRANSACTION_TYPE_AUTH = "auth";

        public static string TRANSACTION_TYPE_CARD_DATA = "cardData";

        public static string TRANSACTION_TYPE_BALANCE_INQUIRY = "balanceInquiry";

        public static string EXTRA_CARD_NOT_PRESENT = "clover.intent.extra.CARD_NOT_PRESENT";

        public static string EXTRA_ALLOW_OFFLINE_ACCEPTANCE = "clover.intent.extra.ALLOW_OFFLINE_ACCEPTANCE";

        public static string EXTRA_OFFLINE_NO_PROMPT = "clover.intent.extra.OFFLINE_NO_PROMPT";

        public static string EXTRA_AVS_STREET_ADDRESS = "clover.intent.extra.AVS_STREET_ADDRESS";

        public static string EXTRA_AVS_POSTAL_CODE = "clover.intent.extra.AVS_POSTAL_CODE";

        /// <summary>
        /// From here several keys have no clover prefix at all. EXTRA_CARD_DATA holds the same
        /// text, cardData, as TRANSACTION_TYPE_CARD_DATA, so the two compare equal even though
        /// their field names differ.
        /// </summary>
        public static string EXTRA_CARD_DATA = "cardData";
        public static string EXTRA_CARD_DATA_MESSAGE = "cardDataMessage";

        public static string EXTRA_CASHBACK_AMOUNT = "cashbackAmount";

        public static string EXTRA_REMOTE_PRINT = "remotePrint";

        public static string EXTRA_TRANSACTION_NO = "transactionNo";

        public static string EXTRA_FORCE_SWIPE_PIN_ENTRY = "forceSwipePinEntry";

        public static string EXTRA_DISABLE_RESTART_TRANSACTION_WHEN_FAILED = "disableRestartTransactionWhenFailed";

        public static string EXTRA_EXTERNAL_PAYMENT_ID = "externalPaymentId";

        public static string EXTRA_VAULTED_CARD = "vaultedCard";

        public static string EXTRA_DECLINE_REASON = "clover.intent.extra.DECLINE_REASON";
        public static string EXTRA_TENDER = "clover.intent.extra.TENDER";

        public static string EXTRA_CARD_NUMBER = "clover.intent.extra.CARD_NUMBER";

        public static string EXTRA_IGNORE_PAYMENT = "clover.intent.extra.IGNORE_PAYMENT";

        /// <summary>
        /// Card entry methods are single-bit flags: MAG_STRIPE 1, ICC_CONTACT 2, NFC_CONTACTLESS 4
        /// and MANUAL 8, so they combine with | and are tested with &amp;.
        /// </summary>
        public static int CARD_ENTRY_METHOD_MAG_STRIPE = 1 << 0;

        public static int CARD_ENTRY_METHOD_ICC_CONTACT = 1 << 1;

        public static int CARD_ENTRY_METHOD_NFC_CONTACTLESS = 1 << 2;

        public static int CARD_ENTRY_METHOD_MANUAL = 1 << 3;

        /// <summary>
        /// ALL is 1 | 2 | 4 | 8 = 15. Static initializers run top to bottom, so this line must stay
        /// below the four flags it reads; placed above them, it would read zeros and become 0.
        /// </summary>
        public static int CARD_ENTRY_METHOD_ALL = CARD_ENTRY_METHOD_MAG_STRIPE
                | CARD_ENTRY_METHOD_ICC_CONTACT | CARD_ENTRY_METHOD_NFC_CONTACTLESS
                | CARD_ENTRY_METHOD_MANUAL;

        /// <summary>
        /// SUPPLIED is bit 15, which is 32768.
        /// </summary>
        public static int KIOSK_MODE_CARD_ENTRY_MASK_SUPPLIED = 1 << 15;

        /// <summary>
        /// Each kiosk mask ORs one bit from 8 to 11 with bit 15, set both literally and through
        /// SUPPLIED; OR with a bit already set changes nothing. MAG_STRIPE = 256 | 32768 = 33024.
        /// </summary>
        public static int KIOSK_MODE_CARD_ENTRY_MASK_MAG_STRIPE = 1 << 8 | 1 << 15 | KIOSK_MODE_CARD_ENTRY_MASK_SUPPLIED;

        /// <summary>
        /// ICC_CONTACT = 512 | 32768 = 33280.
        /// </summary>
        public static int KIOSK_MODE_CARD_ENTRY_MASK_ICC_CONTACT = 1 << 9 | 1 << 15 | KIOSK_MODE_CARD_ENTRY_MASK_SUPPLIED;

        /// <summary>
        /// NFC_CONTACTLESS = 1024 | 32768 = 33792.
        /// </summary>
        public static int KIOSK_MODE_CARD_ENTRY_MASK_NFC_CONTACTLESS = 1 << 10 | 1 << 15 | KIOSK_MODE_CARD_ENTRY_MASK_SUPPLIED;

        /// <summary>
        /// MANUAL = 2048 | 32768 = 34816.
        /// </summary>
        public static int KIOSK_MODE_CARD_ENTRY_MASK_MANUAL = 1 << 11 | 1 << 15 | KIOSK_MODE_CARD_ENTRY_MASK_SUPPLIED;

        /// <summary>
        /// ALL = 256 | 512 | 1024 | 2048 | 32768 = 36608, and like the masks it reads it must be
        /// declared after them. Kiosk bits 8 to 15 never overlap the card entry flags in bits 0 to
        /// 3, so OR-ing a value of each kind loses no bit.
        /// </summary>
        public static int KIOSK_MODE_CARD_ENTRY_MASK_ALL = KIOSK_MODE_CARD_ENTRY_MASK_MAG_STRIPE
                | KIOSK_MODE_CARD_ENTRY_MASK_ICC_CONTACT | KIOSK_MODE_CARD_ENTRY_MASK_NFC_CONTACTLESS
                | KIOSK_MODE_CARD_ENTRY_MASK_MANUAL;

        public static string EXTRA_PAYMENT = "clover.intent.extra.PAYMENT";

        public static string EXTRA_CLOSEOUT_BATCH = "clover.intent.extra.BATCH";

        public static string EXTRA_PAYMENTS = "clover.intent.extra.PAYMENTS";

        public static string EXTRA_VOIDED_PAYMENTS = "clover.intent.extra.VOIDED_PAYMENTS";

        public static string EXTRA_CREDIT = "clover.intent.extra.CREDIT";

        public static string EXTRA_REFUND = "clover.intent.extra.REFUND";

        public static string EXTRA_AUTHORIZATION = "clover.intent.extra.AUTHORIZATION";

        public static string EXTRA_SHOW_REMAINING = "clover.intent.extra.SHOW_REMAINING";

        public static string EXTRA_SHOW_VOID_BUTTON = "clover.intent.extra.SHOW_VOID_BUTTON";

        public static string EXTRA_SIGNATURE_VERIFIED = "clover.intent.extra.SIGNATURE_VERIFIED";
        /// <summary>
        /// The PRINT_RECEIPT_ONLY, AVAILABLE and SHOW_SEARCH keys have an underscore, not a dot,
        /// after extra; because keys are matched exactly, that character must be kept.
        /// </summary>
        public static string EXTRA_PRINT_RECEIPT_ONLY = "clover.intent.extra_PRINT_RECEIPT_ONLY";

        public static string EXTRA_RECEIPT_FLAG = "clover.intent.extra.RECEIPT_FLAG";

        public static string EXTRA_AVAILABLE = "clover.intent.extra_AVAILABLE";

        public static string EXTRA_SHOW_SEARCH = "clover.intent.extra_SHOW_SEARCH";

        /// <summary>
        /// The META_ keys use a clover.intent.meta prefix instead of extra.
        /// </summary>
        public static string META_CUSTOMER_TENDER_IMAGE = "clover.intent.meta.CUSTOMER_TENDER_IMAGE";

        public static string META_MERCHANT_TENDER_IMAGE = "clover.intent.meta.MERCHANT_TENDER_IMAGE";

        public static string EXTRA_FAILURE_MESSAGE = "clover.intent.extra.FAILURE_MESSAGE";

        public static string EXTRA_GIFT_CARD_RESPONSE = "clover.intent.extra.GIFT_CARD_RESPONSE";
    }
}
