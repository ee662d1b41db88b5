/*
 * Holds merchant details on Android; CloverAccountInfo parses a pipe-separated account string into
 * a name and an email.
 */
using System;

namespace IxvoLor.Droid
{
    public class MerchantInfo
    {
        public string Name { get; set; }
        public string Address { get; set; }
        public string PhoneNumber { get; set; }
        public string EmailAddress { get; set; }
        public bool IsTerminalPlan { get; set; }
        public string Id { get; set; }
        public CloverAccountInfo CloverAccountInfo { get; set; }
    }

    public class CloverAccountInfo
    {
        public string Email { get; private set; }

        public string Name { get; private set; }

        public CloverAccountInfo(string accountInfo)
        {
            if (accountInfo == null)
                throw new Exception("AccountInfo can not be null to initialize CloverAccountInfo");
            // Example: "x|y" gives Name "x" and Email "y". With no '|', Email is empty; Split
            // always yields at least one part, and any text after a second '|' is ignored.
            var accountInfoSplit = accountInfo.Split('|');
            Name = accountInfoSplit.Length > 0 ? accountInfoSplit[0] : "";
            Email = accountInfoSplit.Length > 1 ? accountInfoSplit[1] : "";
        }
    }
}
