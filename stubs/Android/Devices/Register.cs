// Stand-in for the payment register and its SDK wrapper, the Java classes clover/synelio/com/cloversdk/Clover and
// .../MerchantInformation: the device's account and merchant, its orders (line items, payments, fully paid or not)
// and its built-in printer (paper "register"). Register.Current is the device's state, for a host to read and to
// pay an order as a person chooses.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using Android.Content;
using Java.Lang;
using Jvm;

namespace Devices
{
	public sealed class Register
	{
		readonly List<Order> orders = new List<Order> ();
		readonly ConditionalWeakTable<Intent, Payment> results = new ConditionalWeakTable<Intent, Payment> ();

		public static Register Current { get; } = new Register ();

		/// <summary>The account signed in on the device; null when there is none.</summary>
		public string Account { get; set; } = "owner@cornermarket.example";

		public Merchant Merchant { get; set; } = new Merchant ();

		public IReadOnlyList<Order> Orders {
			get { lock (orders) return orders.ToList (); }
		}

		public Order Find (string orderId)
		{
			lock (orders)
				return orders.FirstOrDefault (o => o.Id == orderId);
		}

		internal Order NewOrder ()
		{
			lock (orders) {
				var order = new Order ($"ORD{orders.Count + 1:D6}");
				orders.Add (order);
				return order;
			}
		}

		/// <summary>A payment of amount (in cents) taken on an order.</summary>
		public void Pay (string orderId, long amount)
		{
			var order = Find (orderId) ?? throw new ArgumentException ($"No order {orderId}.");
			lock (order)
				order.Payments.Add (new Payment (amount));
		}

		/// <summary>A payment taken on the register's own pay screen; the Intent is the result it hands back.</summary>
		public Intent ManualPayment (long amount)
		{
			var result = new Intent ();
			results.Add (result, new Payment (amount));
			return result;
		}

		internal bool IsPaymentResult (Intent data) => data != null && results.TryGetValue (data, out _);
	}

	public sealed class Order
	{
		internal Order (string id)
		{
			Id = id;
		}

		public string Id { get; }
		public List<LineItem> LineItems { get; } = new List<LineItem> ();
		public List<Payment> Payments { get; } = new List<Payment> ();

		/// <summary>In cents.</summary>
		public long Total => LineItems.Sum (i => i.Price);

		public bool IsFullyPaid => Payments.Count > 0 && Payments.Sum (p => p.Amount) >= Total;
	}

	public sealed record LineItem (string Name, string Code, long Price, bool IsTaxable);

	public sealed record Payment (long Amount);

	[JavaClass ("clover/synelio/com/cloversdk/MerchantInformation")]
	public sealed class Merchant
	{
		public string BusinessName { [JavaMember ("GetBusinessName.()Ljava/lang/String;")] get; set; } = "Corner Market";
		/// <summary>The text of the merchant's address object, as the app parses it: "MerchantAddress{address1=..., city=..., ...}".</summary>
		public string Address { [JavaMember ("GetAddress.()Ljava/lang/String;")] get; set; } = "MerchantAddress{address1=12 Main St, city=Springfield, state=IL, zip=62701, country=US}";
		public string EmailAddress { [JavaMember ("GetEmailAddress.()Ljava/lang/String;")] get; set; } = "owner@cornermarket.example";
		public string PhoneNumber { [JavaMember ("GetPhoneNumber.()Ljava/lang/String;")] get; set; } = "555-0100";
		public bool IsTerminalPlan { [JavaMember ("IsTerminalPlan.()Z")] get; set; }
		public string Id { [JavaMember ("GetId.()Ljava/lang/String;")] get; set; } = "MERCHANT01";
		public string AccountInfo { [JavaMember ("GetAccountInfo.()Ljava/lang/String;")] get; set; } = "Corner Market|owner@cornermarket.example";
	}

	/// <summary>One SDK object of the app: it finds the account, then connects to the orders to work on them.</summary>
	[JavaClass ("clover/synelio/com/cloversdk/Clover")]
	sealed class RegisterSdk
	{
		readonly Register register = Register.Current;
		bool account;
		bool connected;

		[JavaMember ("()V")]
		RegisterSdk ()
		{
		}

		[JavaMember ("GetCloverAccount.(Landroid/content/Context;)Z")]
		bool GetCloverAccount (Context context) => account = context != null && register.Account != null;

		[JavaMember ("ConnectOrderAndInventory.()Z")]
		bool ConnectOrderAndInventory () => connected = account;

		[JavaMember ("DisconnectOrderAndInventory.()V")]
		void DisconnectOrderAndInventory () => connected = false;

		[JavaMember ("GetLastOrderId.()Ljava/lang/String;")]
		string GetLastOrderId ()
		{
			Connected ();
			return register.Orders.LastOrDefault ()?.Id;
		}

		[JavaMember ("CreateNewOrder.()Ljava/lang/String;")]
		string CreateNewOrder ()
		{
			Connected ();
			return register.NewOrder ().Id;
		}

		[JavaMember ("AddVariablePriceItem.(Ljava/lang/String;Ljava/lang/String;Ljava/lang/Long;Ljava/lang/String;Z)Z")]
		bool AddVariablePriceItem (string orderId, string name, long? price, string code, bool taxable)
		{
			Connected ();
			var order = register.Find (orderId);
			if (order == null || price == null)
				return false;
			lock (order) {
				if (order.Payments.Count > 0)
					return false;
				order.LineItems.Add (new LineItem (name, code, price.Value, taxable));
			}
			return true;
		}

		/// <summary>"code|name" of each line item whose code starts with the prefix; null for an unknown order.</summary>
		[JavaMember ("GetPrepaidLineItems.(Ljava/lang/String;Ljava/lang/String;)Ljava/util/List;")]
		List<object> GetPrepaidLineItems (string orderId, string prefix)
		{
			Connected ();
			var order = register.Find (orderId);
			if (order == null)
				return null;
			lock (order)
				return order.LineItems.Where (i => i.Code != null && i.Code.StartsWith (prefix, StringComparison.Ordinal))
					.Select (i => (object) $"{i.Code}|{i.Name}").ToList ();
		}

		[JavaMember ("HasPayments.(Ljava/lang/String;)Z")]
		bool HasPayments (string orderId)
		{
			Connected ();
			var order = register.Find (orderId);
			if (order == null)
				return false;
			lock (order)
				return order.Payments.Count > 0;
		}

		[JavaMember ("IsOrderFullyPaid.(Ljava/lang/String;)Z")]
		bool IsOrderFullyPaid (string orderId)
		{
			Connected ();
			var order = register.Find (orderId);
			if (order == null)
				return false;
			lock (order)
				return order.IsFullyPaid;
		}

		[JavaMember ("PaymentWasSuccessful.(Landroid/content/Intent;)Z")]
		bool PaymentWasSuccessful (Intent data) => register.IsPaymentResult (data);

		[JavaMember ("PrintText.(Ljava/lang/String;)V")]
		void PrintText (string text)
		{
			if (!account)
				throw new IllegalStateException ("No account: the printer cannot be reached.");
			PaperLog.Print ("register", text.EndsWith ("\n", StringComparison.Ordinal) ? text : text + "\n");
		}

		[JavaMember ("GetMerchantInformation.()Lclover/synelio/com/cloversdk/MerchantInformation;")]
		Merchant GetMerchantInformation () => account ? register.Merchant : null;

		void Connected ()
		{
			if (!connected)
				throw new IllegalStateException ("The order connector is not connected.");
		}
	}
}
