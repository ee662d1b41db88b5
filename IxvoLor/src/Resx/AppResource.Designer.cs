namespace IxvoLor.Resx
{

    /// <summary>
    /// Defines .resx strings as generated class
    /// .
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal class AppResource
    {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal AppResource()
        {
        }
        
        /// <summary>
        ///   Returns the cached ResourceManager instance used by this class.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if ((resourceMan == null))
                {
                    var temp = new global::System.Resources.ResourceManager(global::Xamarin.Forms.Device.OnPlatform("IxvoLor.iOS.AppResource", "IxvoLor.Droid.AppResource", "IxvoLor.WinPhone.AppResource"),
                                                                     typeof(AppResource).Assembly);

                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Gets or sets the Culture for resource strings request 
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture
        {
            get
            {
                return resourceCulture;
            }
            set
            {
                resourceCulture = value;
            }
        }
        
        internal static string HelloText
        {
            get
            {
                return ResourceManager.GetString("HelloText", resourceCulture);
            }
        }
        
        internal static string HomePage_Title1
        {
            get
            {
                return ResourceManager.GetString("HomePage_Title1", resourceCulture);
            }
        }
        
        internal static string HomePage_Title1_short
        {
            get
            {
                return ResourceManager.GetString("HomePage_Title1_short", resourceCulture);
            }
        }
        
        internal static string HomePage_Title2
        {
            get
            {
                return ResourceManager.GetString("HomePage_Title2", resourceCulture);
            }
        }
        
        internal static string HomePage_Title3
        {
            get
            {
                return ResourceManager.GetString("HomePage_Title3", resourceCulture);
            }
        }
        
        internal static string HomePage_Title3_short
        {
            get
            {
                return ResourceManager.GetString("HomePage_Title3_short", resourceCulture);
            }
        }
        
        internal static string Promotions
        {
            get
            {
                return ResourceManager.GetString("Promotions", resourceCulture);
            }
        }
        
        internal static string HOME
        {
            get
            {
                return ResourceManager.GetString("HOME", resourceCulture);
            }
        }
        
        internal static string BACK
        {
            get
            {
                return ResourceManager.GetString("BACK", resourceCulture);
            }
        }
        
        internal static string Show_Providers
        {
            get
            {
                return ResourceManager.GetString("Show_Providers", resourceCulture);
            }
        }
        
        internal static string Show_Products
        {
            get
            {
                return ResourceManager.GetString("Show_Products", resourceCulture);
            }
        }
        
        internal static string Products
        {
            get
            {
                return ResourceManager.GetString("Products", resourceCulture);
            }
        }
        
        internal static string Carriers
        {
            get
            {
                return ResourceManager.GetString("Carriers", resourceCulture);
            }
        }
        
        internal static string SELECT_THE_CARD_TYPE
        {
            get
            {
                return ResourceManager.GetString("SELECT_THE_CARD_TYPE", resourceCulture);
            }
        }
        
        internal static string Prepaid_Cards
        {
            get
            {
                return ResourceManager.GetString("Prepaid_Cards", resourceCulture);
            }
        }
        
        internal static string Wireless_Topup
        {
            get
            {
                return ResourceManager.GetString("Wireless_Topup", resourceCulture);
            }
        }
        
        internal static string International_Topup
        {
            get
            {
                return ResourceManager.GetString("International_Topup", resourceCulture);
            }
        }
        
        internal static string Pinless_Cards
        {
            get
            {
                return ResourceManager.GetString("Pinless_Cards", resourceCulture);
            }
        }
        
        internal static string Phone_Cards
        {
            get
            {
                return ResourceManager.GetString("Phone_Cards", resourceCulture);
            }
        }
        
        internal static string Other_Products
        {
            get
            {
                return ResourceManager.GetString("Other_Products", resourceCulture);
            }
        }
        
        internal static string Top_Up_By_Country
        {
            get
            {
                return ResourceManager.GetString("Top_Up_By_Country", resourceCulture);
            }
        }
        
        internal static string Search
        {
            get
            {
                return ResourceManager.GetString("Search", resourceCulture);
            }
        }
        
        internal static string Authorization
        {
            get
            {
                return ResourceManager.GetString("Authorization", resourceCulture);
            }
        }
        
        internal static string CANCEL
        {
            get
            {
                return ResourceManager.GetString("CANCEL", resourceCulture);
            }
        }
        
        internal static string CONTINUE
        {
            get
            {
                return ResourceManager.GetString("CONTINUE", resourceCulture);
            }
        }
        
        internal static string CustomerServiceInfo
        {
            get
            {
                return ResourceManager.GetString("CustomerServiceInfo", resourceCulture);
            }
        }
        
        internal static string Cashier_Number_or_Password
        {
            get
            {
                return ResourceManager.GetString("Cashier_Number_or_Password", resourceCulture);
            }
        }
        
        internal static string Bill_Payment_Tolls
        {
            get
            {
                return ResourceManager.GetString("Bill_Payment_Tolls", resourceCulture);
            }
        }
        
        internal static string PasswordIncorrect
        {
            get
            {
                return ResourceManager.GetString("PasswordIncorrect", resourceCulture);
            }
        }
        
        internal static string Administration
        {
            get
            {
                return ResourceManager.GetString("Administration", resourceCulture);
            }
        }
        
        internal static string Information
        {
            get
            {
                return ResourceManager.GetString("Information", resourceCulture);
            }
        }
        
        internal static string Serial_Number
        {
            get
            {
                return ResourceManager.GetString("Serial_Number", resourceCulture);
            }
        }
        
        internal static string Version
        {
            get
            {
                return ResourceManager.GetString("Version", resourceCulture);
            }
        }
        
        internal static string Updated_on
        {
            get
            {
                return ResourceManager.GetString("Updated_on", resourceCulture);
            }
        }
        
        internal static string Billing
        {
            get
            {
                return ResourceManager.GetString("Billing", resourceCulture);
            }
        }
        
        internal static string Account_Status
        {
            get
            {
                return ResourceManager.GetString("Account_Status", resourceCulture);
            }
        }
        
        internal static string Credit_Limit
        {
            get
            {
                return ResourceManager.GetString("Credit_Limit", resourceCulture);
            }
        }
        
        internal static string Daily_Limit
        {
            get
            {
                return ResourceManager.GetString("Daily_Limit", resourceCulture);
            }
        }
        
        internal static string Available
        {
            get
            {
                return ResourceManager.GetString("Available", resourceCulture);
            }
        }
        
        internal static string Current_Balance
        {
            get
            {
                return ResourceManager.GetString("Current_Balance", resourceCulture);
            }
        }
        
        internal static string Today_Sales
        {
            get
            {
                return ResourceManager.GetString("Today_Sales", resourceCulture);
            }
        }
        
        internal static string Due_Date
        {
            get
            {
                return ResourceManager.GetString("Due_Date", resourceCulture);
            }
        }
        
        internal static string Invoices
        {
            get
            {
                return ResourceManager.GetString("Invoices", resourceCulture);
            }
        }
        
        internal static string From
        {
            get
            {
                return ResourceManager.GetString("From", resourceCulture);
            }
        }
        
        internal static string To
        {
            get
            {
                return ResourceManager.GetString("To", resourceCulture);
            }
        }
        
        internal static string Amount_to_purchase
        {
            get
            {
                return ResourceManager.GetString("Amount_to_purchase", resourceCulture);
            }
        }
        
        internal static string Email_to_Reload
        {
            get
            {
                return ResourceManager.GetString("Email_to_Reload", resourceCulture);
            }
        }
        
        internal static string Phone_Number_to_Reload
        {
            get
            {
                return ResourceManager.GetString("Phone_Number_to_Reload", resourceCulture);
            }
        }
        
        internal static string Amount
        {
            get
            {
                return ResourceManager.GetString("Amount", resourceCulture);
            }
        }
        
        internal static string Total_Amount
        {
            get
            {
                return ResourceManager.GetString("Total_Amount", resourceCulture);
            }
        }
        
        internal static string Invalid_Email_Address
        {
            get
            {
                return ResourceManager.GetString("Invalid_Email_Address", resourceCulture);
            }
        }
        
        internal static string need_valid_NAUTA
        {
            get
            {
                return ResourceManager.GetString("need_valid_NAUTA", resourceCulture);
            }
        }
        
        internal static string Invalid_Account_Number
        {
            get
            {
                return ResourceManager.GetString("Invalid_Account_Number", resourceCulture);
            }
        }
        
        internal static string enter_valid_account_number
        {
            get
            {
                return ResourceManager.GetString("enter_valid_account_number", resourceCulture);
            }
        }
        
        internal static string PIN_Required
        {
            get
            {
                return ResourceManager.GetString("PIN_Required", resourceCulture);
            }
        }
        
        internal static string enter_your_account_PIN
        {
            get
            {
                return ResourceManager.GetString("enter_your_account_PIN", resourceCulture);
            }
        }
        
        internal static string Missing_Data
        {
            get
            {
                return ResourceManager.GetString("Missing_Data", resourceCulture);
            }
        }
        
        internal static string complete_all_data
        {
            get
            {
                return ResourceManager.GetString("complete_all_data", resourceCulture);
            }
        }
        
        internal static string Invalid_Amount
        {
            get
            {
                return ResourceManager.GetString("Invalid_Amount", resourceCulture);
            }
        }
        
        internal static string Select_one_amounts
        {
            get
            {
                return ResourceManager.GetString("Select_one_amounts", resourceCulture);
            }
        }
        
        internal static string You_are_about_to_pay_for
        {
            get
            {
                return ResourceManager.GetString("You_are_about_to_pay_for", resourceCulture);
            }
        }
        
        internal static string for_this_account
        {
            get
            {
                return ResourceManager.GetString("for_this_account", resourceCulture);
            }
        }
        
        internal static string The_amount_to_pay
        {
            get
            {
                return ResourceManager.GetString("The_amount_to_pay", resourceCulture);
            }
        }
        
        internal static string YES
        {
            get
            {
                return ResourceManager.GetString("YES", resourceCulture);
            }
        }
        
        internal static string Please_wait_while_we_place_your_order
        {
            get
            {
                return ResourceManager.GetString("Please_wait_while_we_place_your_order", resourceCulture);
            }
        }
        
        internal static string ORDER_DETAILS
        {
            get
            {
                return ResourceManager.GetString("ORDER_DETAILS", resourceCulture);
            }
        }
        
        internal static string Send_me_Copy
        {
            get
            {
                return ResourceManager.GetString("Send_me_Copy", resourceCulture);
            }
        }
        
        internal static string Date
        {
            get
            {
                return ResourceManager.GetString("Date", resourceCulture);
            }
        }
        
        internal static string Account
        {
            get
            {
                return ResourceManager.GetString("Account", resourceCulture);
            }
        }
        
        internal static string Please_see_the_cashier
        {
            get
            {
                return ResourceManager.GetString("Please_see_the_cashier", resourceCulture);
            }
        }
        
        internal static string to_process_your_order
        {
            get
            {
                return ResourceManager.GetString("to_process_your_order", resourceCulture);
            }
        }
        
        internal static string This_is_not_a_receipt
        {
            get
            {
                return ResourceManager.GetString("This_is_not_a_receipt", resourceCulture);
            }
        }
        
        internal static string Thank_you_for_your_visit
        {
            get
            {
                return ResourceManager.GetString("Thank_you_for_your_visit", resourceCulture);
            }
        }
        
        internal static string Transponder_Replenishment
        {
            get
            {
                return ResourceManager.GetString("Transponder_Replenishment", resourceCulture);
            }
        }
        
        internal static string Traffic_Documents
        {
            get
            {
                return ResourceManager.GetString("Traffic_Documents", resourceCulture);
            }
        }
        
        internal static string Transponder_Number
        {
            get
            {
                return ResourceManager.GetString("Transponder_Number", resourceCulture);
            }
        }
        
        internal static string Where_is_this
        {
            get
            {
                return ResourceManager.GetString("Where_is_this", resourceCulture);
            }
        }
        
        internal static string Enter_Transponder_Number_Again
        {
            get
            {
                return ResourceManager.GetString("Enter_Transponder_Number_Again", resourceCulture);
            }
        }
        
        internal static string Amount_to_Replenish
        {
            get
            {
                return ResourceManager.GetString("Amount_to_Replenish", resourceCulture);
            }
        }
        
        internal static string Attention
        {
            get
            {
                return ResourceManager.GetString("Attention", resourceCulture);
            }
        }
        
        internal static string The_transponder_number_cannot_be_blank
        {
            get
            {
                return ResourceManager.GetString("The_transponder_number_cannot_be_blank", resourceCulture);
            }
        }
        
        internal static string The_transponder_numbers_are_not_equal
        {
            get
            {
                return ResourceManager.GetString("The_transponder_numbers_are_not_equal", resourceCulture);
            }
        }
        
        internal static string Requesting_Balance
        {
            get
            {
                return ResourceManager.GetString("Requesting_Balance", resourceCulture);
            }
        }
        
        internal static string Network_Error
        {
            get
            {
                return ResourceManager.GetString("Network_Error", resourceCulture);
            }
        }
        
        internal static string There_was_an_error_retrieving_your_balance_from_the_server
        {
            get
            {
                return ResourceManager.GetString("There_was_an_error_retrieving_your_balance_from_the_server", resourceCulture);
            }
        }
        
        internal static string Accept
        {
            get
            {
                return ResourceManager.GetString("Accept", resourceCulture);
            }
        }
        
        internal static string Something_was_wrong
        {
            get
            {
                return ResourceManager.GetString("Something_was_wrong", resourceCulture);
            }
        }
        
        internal static string There_was_an_error_retrieving_the_carrier_name_from_the_product
        {
            get
            {
                return ResourceManager.GetString("There_was_an_error_retrieving_the_carrier_name_from_the_product", resourceCulture);
            }
        }
        
        internal static string Please_try_again_later
        {
            get
            {
                return ResourceManager.GetString("Please_try_again_later", resourceCulture);
            }
        }
        
        internal static string Next
        {
            get
            {
                return ResourceManager.GetString("Next", resourceCulture);
            }
        }
        
        internal static string Clear
        {
            get
            {
                return ResourceManager.GetString("Clear", resourceCulture);
            }
        }
        
        internal static string Document_Payment
        {
            get
            {
                return ResourceManager.GetString("Document_Payment", resourceCulture);
            }
        }
        
        internal static string Document_ID
        {
            get
            {
                return ResourceManager.GetString("Document_ID", resourceCulture);
            }
        }
        
        internal static string Enter_the_Document_ID_Again
        {
            get
            {
                return ResourceManager.GetString("Enter_the_Document_ID_Again", resourceCulture);
            }
        }
        
        internal static string License_Plate_Number
        {
            get
            {
                return ResourceManager.GetString("License_Plate_Number", resourceCulture);
            }
        }
        
        internal static string Select_Option_to_Pay
        {
            get
            {
                return ResourceManager.GetString("Select_Option_to_Pay", resourceCulture);
            }
        }
        
        internal static string This_field_cannot_be_blank
        {
            get
            {
                return ResourceManager.GetString("This_field_cannot_be_blank", resourceCulture);
            }
        }
        
        internal static string The_Document_IDs_are_not_equal
        {
            get
            {
                return ResourceManager.GetString("The_Document_IDs_are_not_equal", resourceCulture);
            }
        }
        
        internal static string Requesting_Documents
        {
            get
            {
                return ResourceManager.GetString("Requesting_Documents", resourceCulture);
            }
        }
        
        internal static string There_was_an_error_retrieving_the_documents_from_the_server
        {
            get
            {
                return ResourceManager.GetString("There_was_an_error_retrieving_the_documents_from_the_server", resourceCulture);
            }
        }
        
        internal static string PAY
        {
            get
            {
                return ResourceManager.GetString("PAY", resourceCulture);
            }
        }
        
        internal static string Pay_Entered_Document
        {
            get
            {
                return ResourceManager.GetString("Pay_Entered_Document", resourceCulture);
            }
        }
        
        internal static string Message_from_the_provider
        {
            get
            {
                return ResourceManager.GetString("Message_from_the_provider", resourceCulture);
            }
        }
        
        internal static string The_document_that_you_entered_has_already_been_paid
        {
            get
            {
                return ResourceManager.GetString("The_document_that_you_entered_has_already_been_paid", resourceCulture);
            }
        }
        
        internal static string Pay_ALL
        {
            get
            {
                return ResourceManager.GetString("Pay_ALL", resourceCulture);
            }
        }
        
        internal static string Pending_Documents
        {
            get
            {
                return ResourceManager.GetString("Pending_Documents", resourceCulture);
            }
        }
        
        internal static string A_convenience_fee_of
        {
            get
            {
                return ResourceManager.GetString("A_convenience_fee_of", resourceCulture);
            }
        }
        
        internal static string will_be_added_per_document_to_pay
        {
            get
            {
                return ResourceManager.GetString("will_be_added_per_document_to_pay", resourceCulture);
            }
        }
        
        internal static string Get_Documents
        {
            get
            {
                return ResourceManager.GetString("Get_Documents", resourceCulture);
            }
        }
        
        internal static string Instructions
        {
            get
            {
                return ResourceManager.GetString("Instructions", resourceCulture);
            }
        }
        
        internal static string Disclaimer
        {
            get
            {
                return ResourceManager.GetString("Disclaimer", resourceCulture);
            }
        }
    }
}
