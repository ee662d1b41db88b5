/*
 * Fixed merchant and terminal numbers plus a serial number for demo use.
 */
namespace IxvoLor
{
	public static class MerchantConstant
	{
		public const int DemoMerchantId = 834;
		public const int DemoTerminalId = 10000642;
		public const string DemoSerialNumber = "";
	}
}
