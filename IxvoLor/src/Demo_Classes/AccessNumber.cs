/*
 * Holds city and access-number pairs, supplies a fixed list of five demo entries, and formats a
 * sequence of them into the text block that TicketPinCoreSection places under its dialing step.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CustomExtensions;

namespace IxvoLor.Demo_Classes
{
    public class AccessNumber
    {
        public string City { get; set; }
        public string AccessNum { get; set; }

        public static List<AccessNumber> DemoAccessNumbers()
        {
            List<AccessNumber> accessNumbers = new List<AccessNumber>();
            accessNumbers.Add(new AccessNumber() { City = "MIAMI", AccessNum = "3055550100" });
            accessNumbers.Add(new AccessNumber() { City = "FT LAUDERD", AccessNum = "9545550101" });
            accessNumbers.Add(new AccessNumber() { City = "PALM BEACH", AccessNum = "5615550102" });
            accessNumbers.Add(new AccessNumber() { City = "BOCA RATON", AccessNum = "5615550103" });
            accessNumbers.Add(new AccessNumber() { City = "TAMPA", AccessNum = "8135550104" });
            return accessNumbers;
        }

        public static string GetLocalAccessNumbersSection(IEnumerable<AccessNumber> localAccessNumbers)
        {
            // Keeps at most five entries in source order, so all five demo entries are kept.
            // Count() walks the sequence once before Take walks it again.
            IEnumerable<AccessNumber> max4AccessNumbers = localAccessNumbers.Take(Math.Min(localAccessNumbers.Count(), 5));
            // Each entry adds a "CITY:number" line ending in a newline, so the result ends with
            // one; empty input gives an empty string.
            return max4AccessNumbers.Aggregate(string.Empty,
                                          (current, accessNumber) =>
                                                current + accessNumber.City + ":" + accessNumber.AccessNum.FormatPhone() + "\n");
        }
    }
}
