using System.Collections.Generic;
using System.Linq;

namespace IxvoLor
{
    /// <summary>
    /// A Catalog row for the catalog page: its comma-joined denominations and commissions are
    /// paired up, the n-th commission with the n-th denomination.
    /// </summary>
    public class MerchantCatalogVM
    {
        public string ProductName { get; private set; }
        public List<DenominationCommissionVM> DenominationsComission { get; private set; }

        public MerchantCatalogVM(int code, string productName, string percentComission, string denomination)
        {
            ProductName = productName;
            DenominationsComission = denomination.Split(',')
                                                 .Zip(percentComission.Split(','), (d, p) => new DenominationCommissionVM { Denomination = d, PercentComission = p })
                                                 .ToList();
        }
    }
}
