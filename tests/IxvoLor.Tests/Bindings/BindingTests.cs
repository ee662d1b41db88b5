/*
 * Drives the C# bindings of the Epson, Star, register and AIDL printer SDKs and checks what
 * reaches the Java side. Printed reads a printer's paper log before and after an action and
 * returns only the new text, so tests can share a log. ConnectedRegister gets the account and
 * connects the order service, which order calls need first. Beyond printed output, the tests check
 * several binding behaviours: enum constants map to one peer each, Java lists are live views,
 * calls leave the local reference count unchanged, and Java failures arrive as exceptions.
 */
using System.Linq;
using Android.Runtime;
using Com.Synelio.Epsonsdk;
using Com.Synelio.Starmicrosdk;
using Devices;
using Jvm;
using Telterix.Aidlservice.Jiuiv5;
using Xunit;
using RegisterSdk = Clover.Synelio.Com.Cloversdk.Clover;

namespace IxvoLor.Tests.Bindings
{
	/// <summary>The device stand-ins hold one state per process, so the tests that use them run one at a time.</summary>
	[CollectionDefinition ("Devices", DisableParallelization = true)]
	public class DevicesCollection
	{
	}

	/// <summary>
	/// Shares the "Devices" collection with DroidTests, so both run one at a time against the same
	/// register and paper logs.
	/// </summary>
	[Collection ("Devices")]
	public class BindingTests
	{
		/// <summary>
		/// An empty Context subclass is enough for the SDK constructors that take a context.
		/// </summary>
		sealed class AppContext : Android.Content.Context
		{
		}

		static readonly AppContext context = new AppContext ();

		/// <summary>What a printer puts on its paper while the action runs.</summary>
		static string Printed (string printer, System.Action action)
		{
			// The log's length before the action marks where this action's output starts.
			int before = PaperLog.Read (printer).Length;
			action ();
			return PaperLog.Read (printer).Substring (before);
		}

		static RegisterSdk ConnectedRegister ()
		{
			var clover = new RegisterSdk ();
			// Both steps must succeed before orders can be made;
			// FailedJavaCallsSurfaceAsExceptions shows that CreateNewOrder throws on a register
			// that was not connected.
			Assert.True (clover.GetCloverAccount (context));
			Assert.True (clover.ConnectOrderAndInventory ());
			return clover;
		}

		[Fact]
		public void EpsonReceiptLandsOnItsPaper ()
		{
			var discovery = new EpsonDiscovery (context);
			discovery.StartDiscovery ();
			discovery.StopDiscovery ();
			// Discovery runs and stops before the list is read; the first printer's "target" entry
			// is what Connect takes, or null when nothing was found.
			var target = discovery.PrinterList.FirstOrDefault ()? ["target"];
			var printer = new EpsonPrinter (context);

			var paper = Printed ("epson", () => {
				// Connects only when the status reports no connection (0), so a printer already
				// connected is reused.
				if (printer.PrinterStatus.Connection == 0)
					Assert.True (printer.Connect (target));
				Assert.True (printer.CanPrint (printer.PrinterStatus));
				printer.ClearCommandBuffer ();
				printer.AddTextSize (2, 2);
				printer.AddText ("TOP-UP\n");
				printer.AddTextSize (1, 1);
				printer.AddText ("Amount $10.00");
				printer.AddFeedLine (1);
				// Symbology 9 appears on paper as CODE93, while 99 is rejected with
				// IllegalArgumentException in the failure test.
				printer.AddBarCode ("1234567890", 9, 2, 0, 2, 100);
				printer.AddCut (1);
				printer.SendToPrinter ();
				printer.Disconnect ();
			});

			// Size changes, the barcode and the cut show as bracketed markers between the printed
			// text.
			Assert.Equal ("[size 2x2]\nTOP-UP\n[size 1x1]\nAmount $10.00\n[barcode CODE93 1234567890]\n[cut]\n", paper);
			Assert.Equal (0, printer.PrinterStatus.Connection);
		}

		[Fact]
		public void StarReceiptLandsOnItsPaper ()
		{
			var printer = new StarPrinter (context);
			Assert.NotNull (printer.PrinterPortName);

			var paper = Printed ("star", () => {
				printer.AddBeginPage ();
				// The image, passed as null, and the page markers leave nothing in the log; only
				// text, barcode and cut appear.
				printer.AddImageWithAlignment (null, 150, StarConstant.AlignmentPosition.Right);
				printer.AddText ("TOLL PASS\n", 40);
				printer.AddBarCode ("555", StarConstant.BarcodeSymbology.Code93, StarConstant.BarcodeWidth.Mode1, 100, true);
				printer.AddCut ();
				printer.AddEndPage ();
				printer.Print ();
			});

			Assert.Equal ("TOLL PASS\n[barcode CODE93 555]\n[cut]\n", paper);
		}

		[Fact]
		public void RegisterOrderIsFullyPaidOnlyAfterItsPayments ()
		{
			var clover = ConnectedRegister ();
			var orderId = clover.CreateNewOrder ();
			Assert.Equal (orderId, clover.LastOrderId);

			// The price is in cents, 1000 for $10.00. The code carries the "#PPMini#" prefix that
			// GetPrepaidLineItems filters on, returning "code|name".
			Assert.True (clover.AddVariablePriceItem (orderId, "Top-up 10", new Java.Lang.Long ("1000"), "#PPMini#T42", false));
			Assert.Equal (new[] { "#PPMini#T42|Top-up 10" }, clover.GetPrepaidLineItems (orderId, "#PPMini#").ToList ());
			Assert.Equal (1000, Register.Current.Find (orderId).LineItems.Single ().Price);
			Assert.False (clover.HasPayments (orderId));

			// Payments of 600 and 400 make up the 1000 total. After the first payment the order
			// has payments but is not yet fully paid.
			Register.Current.Pay (orderId, 600);
			Assert.True (clover.HasPayments (orderId));
			Assert.False (clover.IsOrderFullyPaid (orderId));
			Register.Current.Pay (orderId, 400);
			Assert.True (clover.IsOrderFullyPaid (orderId));
			// A fully paid order takes no further items.
			Assert.False (clover.AddVariablePriceItem (orderId, "Late", new Java.Lang.Long ("5"), "#PPMini#T43", false));
			clover.DisconnectOrderAndInventory ();
		}

		[Fact]
		public void RegisterPrintsAndGivesItsMerchant ()
		{
			var clover = ConnectedRegister ();

			Assert.Equal ("Receipt\n", Printed ("register", () => clover.PrintText ("Receipt")));
			var merchant = clover.MerchantInformation;
			// MerchantInformation returns the same object on each read.
			Assert.Same (merchant, clover.MerchantInformation);
			Assert.Equal (Register.Current.Merchant.BusinessName, merchant.BusinessName);
			// IsTerminalPlan is a Java value, so it is read through String.ValueOf.
			Assert.Equal ("false", Java.Lang.String.ValueOf (merchant.IsTerminalPlan));
		}

		[Fact]
		public void OnlyTheRegistersPayResultCountsAsPaid ()
		{
			var clover = new RegisterSdk ();

			// Only an intent made by the register's manual payment counts as paid; an empty intent
			// and null both give false.
			Assert.True (clover.PaymentWasSuccessful (Register.Current.ManualPayment (1250)));
			Assert.False (clover.PaymentWasSuccessful (new Android.Content.Intent ()));
			Assert.False (clover.PaymentWasSuccessful (null));
		}

		[Fact]
		public void AidlServicePrintsTextAndWrapsLines ()
		{
			// The service is reached through a new JNI local reference, and TransferLocalRef hands
			// that reference to the wrapper to release.
			var service = Java.Lang.Object.GetObject<ITelterixService> (JavaVm.NewLocalRef (AidlPrinterService.Instance), JniHandleOwnership.TransferLocalRef);

			var paper = Printed ("aidl", () => {
				service.PrintText ("Ticket 7", null);
				service.LineWrap (2, null);
			});

			// LineWrap(2) adds two line breaks after the text.
			Assert.Equal ("Ticket 7\n\n", paper);
		}

		[Fact]
		public void EnumConstantsComeBackAsOnePeerEach ()
		{
			// ValueOf returns the same peer as the static field and matches names
			// case-sensitively, as the "CODE93" call that throws shows.
			Assert.Same (StarConstant.BarcodeSymbology.Code93, StarConstant.BarcodeSymbology.ValueOf ("Code93"));
			var values = StarConstant.BarcodeWidth.Values ();
			Assert.Equal (9, values.Length);
			Assert.Same (StarConstant.BarcodeWidth.Mode1, values [0]);
			Assert.Throws<Java.Lang.IllegalArgumentException> (() => StarConstant.BarcodeSymbology.ValueOf ("CODE93"));
		}

		[Fact]
		public void ListsFromJavaAreViewsAndNullStaysNull ()
		{
			var discovery = new EpsonDiscovery (context);
			var printers = discovery.PrinterList;
			Assert.Empty (printers);
			discovery.StartDiscovery ();
			// printers was read before discovery started yet now holds the found targets, so it is
			// a view onto the Java list, not a copy.
			Assert.Equal (EpsonPrinters.Targets, printers.Select (p => p ["target"]));

			// An unknown order gives null rather than an empty list.
			Assert.Null (ConnectedRegister ().GetPrepaidLineItems ("no such order", "#PPMini#"));
		}

		[Fact]
		public void CallsLeaveNoLocalReferencesBehind ()
		{
			var clover = ConnectedRegister ();
			// The count is taken after connecting, so only the calls below are measured.
			int before = JavaVm.LocalRefCount;

			var orderId = clover.CreateNewOrder ();
			clover.AddVariablePriceItem (orderId, "PIN 5", new Java.Lang.Long ("500"), "#PPMini#P5", true);
			clover.GetPrepaidLineItems (orderId, "#PPMini#").ToList ();
			Assert.NotNull (clover.MerchantInformation.AccountInfo);
			Assert.NotNull (StarConstant.AlignmentPosition.Right);
			Assert.Equal (9, StarConstant.BarcodeSymbology.Values ().Length);

			Assert.Equal (before, JavaVm.LocalRefCount);
		}

		[Fact]
		public void FailedJavaCallsSurfaceAsExceptions ()
		{
			var clover = new RegisterSdk ();
			Assert.Throws<Java.Lang.IllegalStateException> (() => clover.CreateNewOrder ());
			Assert.Throws<Java.Lang.NoSuchMethodError> (() => clover.GetOrderById ("ORD000001"));

			var printer = new EpsonPrinter (context);
			// Connecting to an address with no printer returns false; the printer then cannot
			// print, and sending throws IllegalStateException.
			Assert.False (printer.Connect ("TCP:10.0.0.99"));
			Assert.False (printer.CanPrint (printer.PrinterStatus));
			Assert.Throws<Java.Lang.IllegalStateException> (() => printer.SendToPrinter ());
			Assert.Throws<Java.Lang.IllegalArgumentException> (() => printer.AddBarCode ("1", 99, 2, 0, 2, 100));

			var text = JNIEnv.NewString ("not a service");
			// A Java string is not an ITelterixService, so the cast fails with
			// InvalidCastException. DoNotTransfer leaves the reference with the test, which
			// deletes it afterwards.
			Assert.Throws<System.InvalidCastException> (() => Java.Lang.Object.GetObject<ITelterixService> (text, JniHandleOwnership.DoNotTransfer));
			JNIEnv.DeleteLocalRef (text);
		}
	}
}
