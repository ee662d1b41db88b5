using System;
namespace IxvoLor
{
	/// <summary>
	/// ProductDestination Enum for Sim Activation product type
	/// </summary>
	public enum ProductDestination
	{
		/// <summary>
		/// Default value is Domestic.
		/// </summary>
		Domestic = 0,
		International = 1
	}
}
