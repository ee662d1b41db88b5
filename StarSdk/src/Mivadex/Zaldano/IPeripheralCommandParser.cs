/*
 * Describes two Java peripheral parser interfaces. One creates the bytes to send to a peripheral
 * and parses the bytes that come back. The other extends it with a connection flag.
 */
using System;
using Android.Runtime;

namespace Com.Mivadex.Zaldano
{
	[Register ("com/mivadex/zaldano/IPeripheralCommandParser", "", "Com.Mivadex.Zaldano.IPeripheralCommandParserInvoker")]
	public interface IPeripheralCommandParser : IJavaObject, IDisposable
	{

		[global::Android.Runtime.Register ("createSendCommands", "()[B", "GetCreateSendCommandsHandler:Com.Mivadex.Zaldano.IPeripheralCommandParserInvoker, JalraZo")]
		byte[] CreateSendCommands ();

		/// <summary>
		/// "([BI)" is a byte array plus an int. The result is the nested Java class ParseResult,
		/// surfaced as PeripheralCommandParserParseResult.
		/// </summary>
		[global::Android.Runtime.Register ("parse", "([BI)Lcom/mivadex/zaldano/IPeripheralCommandParser$ParseResult;", "GetParse_arrayBIHandler:Com.Mivadex.Zaldano.IPeripheralCommandParserInvoker, JalraZo")]
		global::Com.Mivadex.Zaldano.PeripheralCommandParserParseResult Parse (byte[] p0, int p1);

	}

	/// <summary>
	/// Because this interface extends IPeripheralCommandParser, any implementation must also
	/// provide CreateSendCommands and Parse.
	/// </summary>
	[global::Android.Runtime.Register ("com/mivadex/zaldano/IPeripheralConnectParser", "", "Com.Mivadex.Zaldano.IPeripheralConnectParserInvoker")]
	public interface IPeripheralConnectParser : global::Com.Mivadex.Zaldano.IPeripheralCommandParser, IJavaObject, IDisposable
	{

		/// <summary>
		/// The Java getter "isConnected" with signature "()Z" is exposed as a read-only property,
		/// so the Register attribute sits on the get accessor.
		/// </summary>
		bool IsConnected {
			[global::Android.Runtime.Register ("isConnected", "()Z", "GetIsConnectedHandler:Com.Mivadex.Zaldano.IPeripheralConnectParserInvoker, JalraZo")] get;
		}

	}
}
