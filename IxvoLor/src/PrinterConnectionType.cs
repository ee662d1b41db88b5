/*
 * Printer link kinds; Bluetooth is 0 and Wifi is 1.
 */
namespace IxvoLor
{
	public enum PrinterConnectionType
	{
		Bluetooth = 0,
		Wifi = 1
	}
}
