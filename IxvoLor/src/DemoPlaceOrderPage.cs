/*
 * Simulates placing an order in demo mode and shows its receipt. It takes the fee and tax from the
 * current product and merchant, then picks the product name and account number by the runtime type
 * of sender. After waiting two seconds to mimic a network call, it records the sale in the stored
 * sales report. It then builds the receipt from a merchant header, a sale summary, a core section
 * chosen by sender or transaction type, and a footer. The receipt is shown in an alert, with an
 * option to print when a printer is available.
 */
using IxvoLor.Demo_Classes;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using Xamarin.Forms;
using CustomExtensions;
using Acr.UserDialogs;

namespace IxvoLor
{
    public static class DemoPlaceOrderPage
    {
        public static async Task PlaceAndExecuteOrder(AddOrderRequest orderRequest, PlaceOrderPage orderPage, Object sender)
        {
            // The product's fee replaces the request's only when the product ID is positive. The
            // FeeType check below runs regardless, and treats the fee as a percent of Amount:
            // Amount 20 with Fee 5 becomes 1.
            if (App.Initializer.CurrentProduct.Product.ID > 0)
                orderRequest.Fee = App.Initializer.CurrentProduct.Product.Fee;
            if (App.Initializer.CurrentProduct.Product.FeeType == 0)
                orderRequest.Fee = orderRequest.Amount * orderRequest.Fee / 100;

            // Tax is the merchant rate taken as a percent of Amount, e.g. Amount 20 at rate 7
            // gives 1.40. With no positive product ID, the request's Tax stays as passed in.
            if (App.Initializer.CurrentProduct.Product.ID > 0)
                orderRequest.Tax = orderRequest.Amount * App.Initializer.Merchant.Tax / 100;

            string productName = App.Initializer.CurrentProduct?.Product?.Name;
            string accountNumber = "";
            // SunPass and bill-pay senders carry their own account number in the request, and the
            // SunPass subtype picks a fixed name. Every other sender uses the product's full phone
            // number as the account.
            if (sender is SunPassType)
            {
                accountNumber = orderRequest.AccountNumber;
                productName = (SunPassType)sender == SunPassType.Replenishment ? "Sunpass Transponder Replenishment" : "Traffic Documents";

            }
            else if (sender is BPBillerDetails)
            {
                accountNumber = orderRequest.AccountNumber;
                productName = (sender as BPBillerDetails).LongName ?? "";
            }
            else
            {
                accountNumber = App.Initializer.CurrentProduct.FullPhone;
            }

            int delayTime = 1000;

            // Two one-second delays, so two seconds in all before the sale is recorded.
            await Task.Delay(delayTime);

            await Task.Delay(delayTime);

            // The stored price is Amount + Fee + Tax, the same sum the summary section prints as
            // Total.
            DemoSale newSale = new DemoSale() { ProductName = productName, ProductPrice = orderRequest.Amount + orderRequest.Fee + orderRequest.Tax };

            DemoSalesReportPage.AddSaleToPreferences(newSale);

            TicketMerchantSection merchantSection = new TicketMerchantSection();

            TicketSalesSumarySection saleSection = new TicketSalesSumarySection()
            {
                Amount = orderRequest.Amount,
                ProductName = productName,
                Fee = orderRequest.Fee,
                Tax = orderRequest.Tax
            };
            // Stays null when none of the branches below matches, and is added to the list as it
            // is.
            ITicketSection coreSection = null;
            TicketFooterSection footer = new TicketFooterSection();

            var product = App.Initializer.CurrentProduct?.Product;

            if (sender is SunPassType)
            {
                coreSection = new TicketTollsCoreSection(orderRequest.HasSunPassDocuments, orderRequest.Amount)
                {
                    LicensePlate = orderRequest.LicensePlate
                };
            }

            else if (sender is BPBillerDetails)
            {
                coreSection = new TicketBillCoreSection()
                {
                    AccountNumber = accountNumber
                };
            }

            else if (product?.TransactionType == "PINLESS")
            {
                coreSection = new TicketPinlessCoreSection()
                {
                    PhoneNumber = accountNumber
                };
            }

            else if(product?.TransactionType == "TOPUP") 
                {
                coreSection = new TicketTopUpCoreSection()
                {
                    PhoneNumber = accountNumber
                };
            }

            else if (product?.TransactionType == "PIN")
            {
                coreSection = new TicketPinCoreSection();
            }

            var ticketSectionList = new List<ITicketSection>();
            ticketSectionList.Add(merchantSection);
            ticketSectionList.Add(saleSection);
            ticketSectionList.Add(coreSection);
            ticketSectionList.Add(footer);

            var ticket = new Ticket(ticketSectionList).PrintTicket();

            IPrinter printerService = DependencyService.Get<IPrinter>();

            // DisplayAlert returns true for the accept button ("Close") and false for the cancel
            // button ("Print Receipt"), so false means the user asked to print.
            if (printerService.IsPrinterAvailable(EPrinterType.OTHER))
            {
                bool popUpResult = await orderPage.DisplayAlert("Receipt", ticket, "Close", "Print Receipt");

                if (popUpResult == false)
                {
                    printerService.OpenPrinter(EPrinterType.OTHER);

                    printerService.PrintString(ticket);

                    // Two line feeds advance the paper past the printed text before the printer is
                    // closed.
                    printerService.PrintLF();
                    printerService.PrintLF();

                    printerService.ClosePrinter();
                }
            }

            else
            {
                await orderPage.DisplayAlert("Receipt", ticket, "Close");
            }

        }
    }
}
