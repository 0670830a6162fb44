/*
 * Rewrites and transforms semicolon-separated connection strings made of key=value pairs.
 * RecreateConnectionString keeps every pair it doesn't recognise, overwrites the server, user,
 * password, database and integrated-security values, and appends the missing ones. The other three
 * methods find the first PWD or PASSWORD pair and either replace its value with the
 * vSecureIT2.Encrypt or Decrypt result or remove the pair. Keys are matched case-insensitively but
 * written back in their original spelling.
 */
using System;
using System.Windows.Forms;
using System.Data.Common;
using prileno.vSIT2;

namespace CommonHelper.Helper
{
    public class ConnectionHelper
    {

        /// <summary>
        /// Example with integrated and encryptPwd false: "Server=a;Database=b;Timeout=30" with
        /// server s, dbname d, user u and pwd p returns
        /// "Server=s;Database=d;Timeout=30;uid=u;pwd=p". A null input is treated as empty and gives
        /// "server=s;uid=u;pwd=p;database=d".
        /// </summary>
        public static string RecreateConnectionString(string oldConnectionString, string server, string dbname, string user, string pwd, bool integrated,bool encryptPwd)
        {
            if (oldConnectionString == null)
            {
                oldConnectionString = string.Empty;
            }

            string newConnString = string.Empty;
            string[] Couples = oldConnectionString.Split(';');
            string szInsertChar = string.Empty;
            bool bIntegratedFound = false;
            bool bPwdFound = false;
            bool bUserFound = false;
            bool bServerFound = false;
            bool bDataBaseFound = false;
            bool bEmptyPwd = false;
            foreach (string couple in Couples)
            {
                // Splits at the first '=' only, so values that themselves contain '=' stay intact.
                string[] Values = couple.Split(new char[] { '=' }, 2);

                if (Values.Length == 2)
                {
                    switch (Values[0].Trim().ToUpper())
                    {
                        case "SERVER":
                            Values[1] = server;
                            bServerFound = true;
                            break;
                        case "UID":
                        case "USERID":
                        case "USER ID":
                            Values[1] = user;
                            bUserFound = true;
                            break;
                        case "PWD":
                        case "PASSWORD":
                            if (encryptPwd)
                            {
                                Values[1] = vSecureIT2.Encrypt(pwd);
                            }
                            else
                            {
                                Values[1] = pwd;
                            }
                            if (String.IsNullOrEmpty(Values[1]))
                            {
                                bEmptyPwd = true;
                            }
                            bPwdFound = true;
                            break;
                        case "DATABASE":
                            Values[1] = dbname;
                            bDataBaseFound = true;
                            break;
                        // An existing integrated-security key is always set to sspi, whatever the
                        // integrated argument says.
                        case "INTEGRATED SECURITY":
                        case "TRUSTED_CONNECTION":
                            Values[1] = "sspi";
                            bIntegratedFound = true;
                            break;
                        default:
                            break;
                    }
                }

                // Empty segments, such as the one after a trailing ';', are dropped; the key keeps
                // its original spelling and spacing.
                if (Values.Length > 0 && Values[0].Length > 0)
                {
                    newConnString += szInsertChar + Values[0];

                    // A key whose new value is null or empty is written without '='.
                    if (Values.Length > 1 && !String.IsNullOrEmpty(Values[1]))
                        newConnString += "=" + Values[1];

                    // The password is the exception: an empty password is written as "pwd=" so the
                    // key still carries an explicit empty value.
                    if (bEmptyPwd)
                    {
                        newConnString += "=";
                        bEmptyPwd = false;
                    }

                    // The separator is empty before the first written pair and ';' afterwards, so
                    // the result never starts with ';'.
                    if (szInsertChar.Length == 0)
                        szInsertChar = ";";
                }
            }


            if (!bServerFound)
            {
                newConnString += szInsertChar + "server=" + server;
            }

            // Covers the case where nothing was written before server: server then becomes the
            // first pair, and every later appended pair needs the separator.
            if (szInsertChar.Length == 0)
                szInsertChar = ";";

            if (!bIntegratedFound)
            {
                if (integrated == true)
                {
                    newConnString += szInsertChar + "trusted_connection=SSPI";
                }
            }

            // User and password are appended only for non-integrated logins; pairs already present
            // were replaced above in either case.
            if (bUserFound == false && integrated == false)
            {
                newConnString += szInsertChar + "uid=" + user;
            }

            if (bPwdFound == false && integrated == false)
            {
                if (encryptPwd)
                {
                    newConnString += szInsertChar + "pwd=" + vSecureIT2.Encrypt(pwd);
                }
                else
                {
                    newConnString += szInsertChar + "pwd=" + pwd;
                }
            }

            if (!bDataBaseFound)
            {
                newConnString += szInsertChar + "database=" + dbname;
            }

            return newConnString;
        }

        /// <summary>
        /// Only the first password pair is handled, and every occurrence of its exact "key=value"
        /// text is replaced by the key and the encrypted value. Keys are compared uppercased but
        /// untrimmed. Without a password pair the string is returned unchanged.
        /// </summary>
        public static string EncryptConnectionString(string connectionString)
        {
            string[] Couples = connectionString.Split(';');
            foreach (string couple in Couples)
            {
                string[] Values = couple.Split(new char[] { '=' }, 2);

                if (Values.Length == 2)
                {
                    switch (Values[0].ToUpper())
                    {
                        case "PWD":
                        case "PASSWORD":
                            return connectionString.Replace(Values[0] + "=" + Values[1], Values[0] + "=" + vSecureIT2.Encrypt(Values[1]));
                        default:
                            break;
                    }
                }
            }
            return connectionString;
        }

        /// <summary>
        /// Inverse of EncryptConnectionString; an empty password value stays empty instead of being
        /// passed to Decrypt.
        /// </summary>
        public static string DecryptConnectionString(string connectionString)
        {
            string[] Couples = connectionString.Split(';');
            foreach (string couple in Couples)
            {
                string[] Values = couple.Split(new char[] { '=' }, 2);

                if (Values.Length == 2)
                {
                    switch (Values[0].ToUpper())
                    {
                        case "PWD":
                        case "PASSWORD":
                            return connectionString.Replace(Values[0] + "=" + Values[1], Values[0] + "=" + (String.IsNullOrEmpty(Values[1]) ? string.Empty :vSecureIT2.Decrypt(Values[1])));
                        default:
                            break;
                    }
                }
            }
            return connectionString;
        }

        /// <summary>
        /// Removes the first password pair's "key=value" text but not its separator, so
        /// "a=1;pwd=x;b=2" becomes "a=1;;b=2".
        /// </summary>
        public static string ConnectionStringWithoutPwd(string connectionString)
        {
            string[] Couples = connectionString.Split(';');
            foreach (string couple in Couples)
            {
                string[] Values = couple.Split(new char[] { '=' }, 2);

                if (Values.Length == 2)
                {
                    switch (Values[0].Trim().ToUpper())
                    {
                        case "PWD":
                        case "PASSWORD":
                            return connectionString.Replace(Values[0] + "=" + Values[1], "");
                        default:
                            break;
                    }
                }
            }
            return connectionString;
        }
    }
}
