/*
 * Resolves a host name to its IP addresses and extracts a MAC address from text.
 */
using System;
using System.Net;
using System.Text.RegularExpressions;

namespace CommonHelper.Helper
{
    public class NetworkHelper
    {
        public static string GetIpAddressFromComputerName(string strComputer)
        {
            try
            {
                IPHostEntry ipEntry = Dns.GetHostEntry(strComputer);
                IPAddress[] addr = ipEntry.AddressList;
                string strAdress = string.Empty;

                for (int i = 0; i < addr.Length; i++)
                {
                    if (i > 0)
                    {
                        strAdress += ",";
                    }
                    strAdress += addr[i].ToString();
                }

                return strAdress;
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }
      /// <summary>
      /// Returns the matched MAC rather than a bool: the dashed form "00-1A-2B-3C-4D-5E" (17
      /// characters) first, else twelve hex digits in a row. With no match Groups[0].Value is
      /// empty, so an empty string comes back; the second pattern also matches inside longer hex
      /// runs.
      /// </summary>
      public static string IsValidMac(string macAddress)
      {
         string regMacAddress = "";
         Regex regex = new Regex(
            "([0-9a-fA-F][0-9a-fA-F]-){5}([0-9a-fA-F][0-9a-fA-F])", RegexOptions.IgnoreCase);
         Match match = regex.Match(macAddress);
         regMacAddress = match.Groups[0].Value;
         if (regMacAddress.Length == 17)
         {
            return regMacAddress;
         }
         regex = new Regex(
           "([0-9a-fA-F][0-9a-fA-F]){5}([0-9a-fA-F][0-9a-fA-F])", RegexOptions.IgnoreCase);
         Match match2 = regex.Match(macAddress);
         regMacAddress = match2.Groups[0].Value;
         if (regMacAddress.Length == 12)
         {
            return regMacAddress;
         }
         return regMacAddress;
      }
    }
}
