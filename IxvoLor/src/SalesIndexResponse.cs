/*
 * Pairs a sales index with a product's name and code; ToString yields the code.
 */
using System;

namespace IxvoLor
{
    public class SalesIndexResponse
    {
        public int Index { get; set; }
        public string ProductName { get; set; }
        public string ProductCode { get; set; }

        public override string ToString()
        {
            return ProductCode;
        }
    }
}
