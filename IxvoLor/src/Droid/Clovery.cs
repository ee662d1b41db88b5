/*
 * Wraps one Clover SDK client for Android. The constructor requires a Clover account and an
 * order-and-inventory connection and throws if either is missing, so the other methods assume both
 * are present. A product goes into the SDK's last order unless that order is null or already has
 * payments; in that case a new order is created first. The other calls pass straight to the SDK,
 * except that merchant data becomes a MerchantInfo and a print exception becomes false.
 * DisconnectOrderAndInventory undoes the constructor's connection.
 */
using Android.Content;
using Android.Util;
using Clover.Synelio.Com.Cloversdk;
using IxvoLor;
using Newtonsoft.Json.Converters;
using System;
using System.Collections.Generic;
using System.Linq;
using Xamarin.Forms;
using PPM = IxvoLor;

namespace IxvoLor.Droid
{
    public class Clovery
    {
        readonly Context context;
        Clover.Synelio.Com.Cloversdk.Clover clover = new Clover.Synelio.Com.Cloversdk.Clover();

        public Clovery(Context context)
        {
            this.context = context;
            if (!clover.GetCloverAccount(context))
            {
                Android.Util.Log.Error("PPM: Clovery Constructor", "Could not find a Clover account");
                throw new Exception("Could not find a Clover account");
            }

            if (!clover.ConnectOrderAndInventory())
            {
                Android.Util.Log.Error("PPM: Clovery Constructor", "Could not connect to a Clover register");
                throw new Exception("Could not connect to a Clover register");
            }
        }

        public bool WasPaymentSuccessful(Intent intentPayment)
        {
            return clover.PaymentWasSuccessful(intentPayment);
        }

        public void DisconnectOrderAndInventory()
        {
            clover.DisconnectOrderAndInventory();
        }

        public string PlaceProductInOrder(OrderProduct product)
        {
            string lastOrderId = clover.LastOrderId;

            // Reuses the last order only while it has no payments, so new items never join an
            // order that already has payments.
            if (lastOrderId == null || clover.HasPayments(lastOrderId))
            {
                lastOrderId = clover.CreateNewOrder();
                if (lastOrderId == null)
                    return null;
            }

            // Price becomes whole cents by truncation: 12.349 gives 1234.9 and then 1234. That int
            // is formatted as text and parsed into a Java Long. Returns the order id on success,
            // or null if the SDK rejects the item.
            return clover.AddVariablePriceItem(lastOrderId, product.ProductName, new Java.Lang.Long(string.Format("{0}", (int)(product.Price * 100))), product.ProductCode, product.IsTaxable) ? lastOrderId : null;
        }

        public List<string> GetPrepaidLineItems(string orderId,  string productCodeHeader)
        {
            var lineItems = clover.GetPrepaidLineItems(orderId, productCodeHeader);
             // A null from the SDK passes through as null rather than as an empty list.
             return lineItems?.ToList();
        }

        public bool IsOrderFullyPaid(string orderId)
        {
            return clover.IsOrderFullyPaid(orderId);
        }

        public bool PrintText(string textToPrint)
        {
            try
            {
                clover.PrintText(textToPrint);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        public MerchantInfo GetMerchantInformation()
        {
            Clover.Synelio.Com.Cloversdk.MerchantInformation merchantInformation = clover.MerchantInformation;
            if (merchantInformation == null)
            {
                return null;
            }
            // Maps SDK fields one to one. IsTerminalPlan is true for any string form other than
            // exactly "false", and CloverAccountInfo stays null when the SDK has no account info.
            MerchantInfo m = new MerchantInfo
            {
                Name = merchantInformation.BusinessName,
                Address = merchantInformation.Address,
                EmailAddress = merchantInformation.EmailAddress,
                PhoneNumber = merchantInformation.PhoneNumber,
                IsTerminalPlan = Java.Lang.String.ValueOf(merchantInformation.IsTerminalPlan) != "false",
                Id = merchantInformation.Id,
                CloverAccountInfo = (merchantInformation.AccountInfo == null) ? null : new CloverAccountInfo(merchantInformation.AccountInfo),
            };
            return m;
        }
    }
}
