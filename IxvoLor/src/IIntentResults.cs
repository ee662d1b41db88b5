/*
 * Abstracts platform Clover requests: sending intent results, placing orders, manual pay and
 * refund, printing, launching apps, and looking up line items and merchant data. Only the two
 * lookups return values, and they do so as tasks; isTaxable defaults to false.
 */
using IxvoLor.Droid;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using Xamarin.Forms.Internals;

namespace IxvoLor
{
    public interface IIntentResults
    {
        void SendIntentResult(string action, string command, string content);

        void SendIntentMultipleResults(string action, List<Tuple<string, string>> commands);

        void SendOrderToClover(string productName, decimal amount, CommandResponse response, bool isTaxable = false);

        Task<List<string>> GetPrepaidLineItems(string orderId);

        void StartManualPay(decimal totalAmount);

        void StartManualRefund(decimal amount);

        void PrintReceipt(string textToPrint);

        void StartApplication(string packageName);

        void StartRegisterOrder(string orderId);

        Task<MerchantInfo> GetMerchantInformation();
    }
}
