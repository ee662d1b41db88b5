/*
 * What a search looks for, with values from 0 to 2.
 */
namespace IxvoLor {
	public enum SearchType {
		Countries = 0,
		Products = 1,
		ProductsInCountry = 2
	}
}
