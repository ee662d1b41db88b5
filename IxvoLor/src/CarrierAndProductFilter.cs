/*
 * Holds one selectable filter entry, pairing a name and view name with a
 * CarriersAndProductsFilters value and a selection flag; every property stays settable after
 * construction.
 */
namespace IxvoLor
{
	public class CarrierAndProductFilter
	{
		public CarrierAndProductFilter (string name, string viewName, bool selected, CarriersAndProductsFilters filter)
		{
			Name = name;
			Selected = selected;
			Filter = filter;
			ViewName = viewName;
		}

		public string Name { get; set; }

		public bool Selected { get; set; }

		public CarriersAndProductsFilters Filter { get; set; }

		public string ViewName { get; set; }
	}
}
