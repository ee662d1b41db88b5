using System;
using System.Text.RegularExpressions;
using System.Net.Mail;
using System.Linq;

namespace IxvoLor
{
    /// <summary>
    /// Input validators. Null or blank input counts as invalid only where checked.
    /// </summary>
    public static class Filters
    {
        public static bool IsValidEmail(string address)
        {
            if (string.IsNullOrWhiteSpace(address))
                return false;

            try
            {
                var m = new MailAddress(address);
                // MailAddress accepts display-name forms, so the parsed address must equal the
                // input exactly.
                return m.Address == address;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// ABA check: weights 7,3,9 repeating over the first eight digits, sum mod 10 must equal
        /// the ninth. Null throws; non-digits throw FormatException.
        /// </summary>
        public static bool IsValidRoutingNumber(string s)
        {
            int checkSum = 0;
            int returnValue = 0;
            int calcChkSum = 0;
            int sLength = 0;

            /* check to ensure proper length of the ABA routing number */
            sLength = s.Length;
            if (sLength != 9) return false;

            /* get check sum digit which is hidden in the form  */
            string buffer = s.Substring(s.Length - 1);
            checkSum = int.Parse(buffer);

            /* Start - Calculations */
            calcChkSum = (7 * (int.Parse(string.Format("{0}", (s[0])))) +
                (3 * (int.Parse(string.Format("{0}", (s[1]))))) +
                (9 * (int.Parse(string.Format("{0}", (s[2]))))) +
                (7 * (int.Parse(string.Format("{0}", (s[3]))))) +
                (3 * (int.Parse(string.Format("{0}", (s[4]))))) +
                (9 * (int.Parse(string.Format("{0}", (s[5]))))) +
                (7 * (int.Parse(string.Format("{0}", (s[6]))))) +
                (3 * (int.Parse(string.Format("{0}", (s[7])))))) % 10;

            returnValue = calcChkSum;

            /* Compare calculated check sum with user enter check sum  */
            return returnValue == checkSum;
        }
        /// <summary>
        /// A 13-character id is accepted without any other check. A null iccid throws.
        /// </summary>
        public static bool IsValidIccid(string iccid)
        {
            if (iccid.Length == 13)
                return true;

            if (iccid.Length < 19) return false;
            if (iccid.Length > 20) return false;
            if (!iccid.StartsWith("89")) return false;
            
            // Luhn (mod 10) algorithm verification
            // Starting from the left, add the digits at even positions.
            // Multiply each digit at odd positions by 2. If it goes over 9, subtract 9. Add the result to the total.
            // Add the check digit to the total.
            // total%10==0 (id passed)
            try
            {
                //Get the last digit of the ICCID
                var lastDigit = iccid.Length - (iccid.Length == 19 ? 1 : 2);
                // For 20 characters, the digit before the last is treated as the check digit.
                int lastNum = int.Parse(iccid[lastDigit].ToString());
                int sum = 0;
                //Go through the others starting from the left skipping the last digit
                for (var i = 1; i < lastDigit; i += 2)
                {
                    int d = 0;
                    int d1 = int.Parse(iccid[(i) - 0].ToString()) * 2;
                    int d2 = int.Parse(iccid[(i) - 1].ToString());
                    d = d2;
                    sum += d + (d1 >= 10 ? d1 - 9 : d1);
                }
                var result = sum + lastNum;
                return result % 10 == 0;
            }
            catch (Exception)
            {
                return false;
            }
        }

        public static bool IsValidPhone(string phoneNumber)
        {
            if (string.IsNullOrWhiteSpace(phoneNumber))
                return false;
            
            // Only the length is checked, so "12345678" passes.
            return phoneNumber.Length >= 8;
        }
        public static bool IsValidZipCode(string zipCode, string country = "")
        {
            if (string.IsNullOrWhiteSpace(zipCode))
                return false;
            // Only lowercase "us" selects the 5-digit rule, for example "33101-1234". Any other
            // country needs at least 3 leading digits.
            if (country == "us")
            {
                return Regex.IsMatch(zipCode, @"^\d{5}-?\d*$");
            }
            else
            {
                return Regex.IsMatch(zipCode, @"^\d{3}-?\d*$");
            }
        }
    }
}
