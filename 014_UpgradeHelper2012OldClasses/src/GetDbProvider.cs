/*
 * Creates and opens database providers and handles the connection string they use. Every
 * GetProvider and GetProviderAsynch overload ends in one of two worker methods. These fill in the
 * configured string when none is given, build a provider through GetProviderCore, pass the current
 * user's full name for LastUpdateBy, open the connection and turn off logging. GetConnectionString
 * reads the configured string once, decrypts its password part and caches the result in
 * savedConnString, guarded by PwdStillDecrypted. The remaining methods test a string by opening a
 * connection, or parse it into key and value pieces through getPartOfConnectionString.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using CloudAdminCommon.User;
using System.Threading;
using prileno.vSIT;



namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// Summary description for GetDbProvider.
    /// </summary>
    public class GetDbProvider
    {
        /// <summary>
        /// dns pre ODBC pripojenie alebo stringový pár pre OLE DB pripojenie v celom balíku
        /// </summary>
#pragma warning disable 0414
        private static string[] DbDnsStringPair = new string[] { string.Empty, string.Empty };

        /// <summary>
        /// Sluzi pre urcenie toho ci je connection string vratane zdesifrovaneho hesla v 
        /// savedConnString ev. ci sa este raz nema zdesifrovat
        /// </summary>
        public static bool PwdStillDecrypted = false;

        /// <summary>
        /// Strings pro hledání hesla v connection stringu
        /// </summary>
        public static string[] PwdStrings = new string[] { "PWD", "PASSWORD" };
        /// <summary>
        /// Keys and values are matched after upper-casing and trimming, so these lists must stay in
        /// upper case.
        /// </summary>
        private static string[] IntegratedStrings = new string[] { "INTEGRATED SECURITY", "TRUSTED_CONNECTION" };
        private static string[] IntegratedYesStrings = new string[] { "YES", "TRUE", "SSPI" };

        /// <summary>
        /// Cache for GetConnectionString, filled with the decrypted string on the first successful
        /// call.
        /// </summary>
        private static string savedConnString = string.Empty;


        /// <summary>
        /// Uses throwExceptions true and the configured connection string.
        /// </summary>
        public static IDbProvider GetProvider()
        {
            return GetProvider(true, string.Empty);
        }

        public static IDbProvider GetProviderAsynch()
        {
            return GetProviderAsynch(true, string.Empty);
        }

        public static IDbProvider GetProvider(string connectionString)
        {
            return GetProvider(true, connectionString);
        }

        public static IDbProvider GetProviderAsynch(string connectionString)
        {
            return GetProviderAsynch(true, connectionString);
        }

        public static IDbProvider GetProvider(bool throwExceptions)
        {
            return GetProvider(throwExceptions, string.Empty);
        }

        public static IDbProvider GetProvider(bool throwExceptions, string connectionString)
        {
            // A null or empty argument means the configured string, decrypted by
            // GetConnectionString.
            if (String.IsNullOrEmpty(connectionString)) connectionString = GetConnectionString();
            // existuje iba provider pre SQL server
            IDbProvider prov = GetProviderCore(throwExceptions);
            // The exact type is compared, so an identity derived from selbeTixIdentity does not set
            // LastUpdateBy.
            if (Thread.CurrentPrincipal.Identity.GetType().Equals(typeof(selbeTixIdentity)))
            {
                selbeTixIdentity myIdentity = (selbeTixIdentity)Thread.CurrentPrincipal.Identity;
                prov.SetParamLastUpdateBy(myIdentity.FullName);
            }
            // The provider is opened before it is returned, so callers receive a connected
            // provider and must close it themselves, as FilesDb does.
            prov.OpenConnection(connectionString);
            // nastavenie ci budeme logovat vsetky sp
            prov.SetLogMode(false);
            return prov;
        }

        public static IDbProvider GetProviderAsynch(bool throwExceptions, string connectionString)
        {
            if (String.IsNullOrEmpty(connectionString)) connectionString = GetConnectionString();
            // existuje iba provider pre SQL server
            IDbProvider prov = GetProviderCore(throwExceptions);
            if (Thread.CurrentPrincipal.Identity.GetType().Equals(typeof(selbeTixIdentity)))
            {
                selbeTixIdentity myIdentity = (selbeTixIdentity)Thread.CurrentPrincipal.Identity;
                prov.SetParamLastUpdateBy(myIdentity.FullName);
            }
            // Differs from GetProvider only in opening through OpenConnectionAsynch.
            prov.OpenConnectionAsynch(connectionString);
            // nastavenie ci budeme logovat vsetky sp
            prov.SetLogMode(false);
            return prov;
        }

        public static IDbProvider GetProviderCore(bool throwExceptions)
        {
            // Always a SQL Server provider. With throwExceptions false the method only switches
            // off exceptions and leaves DatabaseFullName unset; with true it sets DatabaseFullName
            // and keeps the provider's own exception mode.
            IDbProvider prov = new DbProviderSql();
            if (!throwExceptions)
            {
                // vratime sa bez toho, aby sa spustila vynimka
                prov.SetExceptionMode(false);
            }
            else
            {
                prov.DatabaseFullName = "selbeTix";
            }

            return prov;
        }

        public static string GetConnectionString()
        {
            // PwdStillDecrypted is public, so setting it to false elsewhere forces the next call
            // to reread and decrypt the configuration value. If reading or decrypting throws, the
            // flag stays false and the next call tries again.
            if (!PwdStillDecrypted)
            {
                string passwordPart = GetXmlConfiguration.GetValueAsString("selbeTixDbConnection");

                savedConnString = TransformPwdInConnection(passwordPart, true);
                PwdStillDecrypted = true;
            }

            return savedConnString;
        }

        /// <summary>
        /// Ziska informaci, ci je zapnuta volba Integrated Security v connection stringu
        /// </summary>
        /// <param name="connectionString"></param>
        /// <returns></returns>
        public static bool IsIntegratedSecurityEnabled(string connectionString)
        {
            string[] passwordPair;
            // Example: 'Integrated Security = sspi' gives the pair value ' sspi', which trims and
            // upper-cases to SSPI and returns true. 'False', an unknown value or a missing key
            // returns false.
            if (getPartOfConnectionString(IntegratedStrings, connectionString, out passwordPair))
            {
                foreach (string yesStrings in IntegratedYesStrings)
                {
                    string strTemp = passwordPair[1].Trim().ToUpper();
                    if (yesStrings.Equals(strTemp.ToUpper()))
                        return true;
                }
            }

            return false;
        }


        /// <summary>
        /// Najde info o hesle v connection stringu, desifruje ho (ev sifruje) a vrati connection string s desifrovanym (ev zasifrovanym) heslem
        /// </summary>
        /// <param name="connectionString"></param>
        /// <param name="decrypt"></param>
        /// <returns></returns>
        internal static string TransformPwdInConnection(string connectionString, bool decrypt)
        {
            string[] passwordPair;

            // Only the first PWD or PASSWORD segment is used; without one the string comes back
            // unchanged.
            if (getPartOfConnectionString(PwdStrings, connectionString, out passwordPair))
            {
                string password;

                string passwordParam = passwordPair[1].Trim();
                try
                {
                    if (decrypt)
                    {
                        // dekryptujeme heslo ak je not null, inak dosadime prazdny string
                        password = string.IsNullOrEmpty(passwordParam) ? string.Empty : vSecureIT.Decrypt(passwordParam);
                    }
                    else
                    {
                        // zasifrovany string dosadzame do connection stringu
                        password = vSecureIT.Encrypt(passwordParam);
                    }
                }
                catch (Exception ex)
                {
                    throw ex;
                }
                // The search text joins the raw key, '=' and the trimmed value, and String.Replace
                // changes every occurrence. Example: 'Server=s;PWD=abc', with abc decrypting to
                // xyz, becomes 'Server=s;PWD=xyz'.
                return connectionString.Replace(passwordPair[0] + "=" + passwordParam, passwordPair[0] + "=" + password);
            }
            return connectionString;
        }

        public static bool CheckConnectionString()
        {
            string connectionString;

            try
            {
                // A configuration or decryption error counts as an invalid string here instead of
                // propagating.
                connectionString = GetConnectionString();
            }
            catch (Exception)
            {
                return false;
            }

            return CheckConnectionString(connectionString);
        }

        public static bool CheckConnectionString(string databaseConnection, ref string exceptionText)
        {
            // exceptionText is written only when opening throws; a null or empty string returns
            // false without touching it.
            if (string.IsNullOrEmpty(databaseConnection)) return false;
            IDbProvider prov = null;
            try
            {
                if ((databaseConnection == null) || (databaseConnection.Length == 0))
                {
                    return false;
                }
                // throwExceptions true lets a failed open surface as an exception, which the catch
                // turns into false.
                prov = GetProviderCore(true);
                prov.OpenConnection(databaseConnection);
            }
            catch (Exception ex)
            {
                exceptionText = ex.Message;
                return false;
            }
            finally
            {
                // The connection is closed whether or not opening succeeded, so the check leaves
                // no connection open.
                if (prov != null)
                    prov.CloseConnection();
            }
            return true;
        }

        public static bool CheckConnectionString(string databaseConnection)
        {
            // Runs the same test as the overload above, without reporting the exception message.
            if (string.IsNullOrEmpty(databaseConnection)) return false;
            IDbProvider prov = null;

            try
            {
                if ((databaseConnection == null) || (databaseConnection.Length == 0))
                {
                    return false;
                }
                prov = GetProviderCore(true);
                prov.OpenConnection(databaseConnection);
            }
            catch (Exception)
            {
                return false;
            }
            finally
            {
                if (prov != null)
                    prov.CloseConnection();
            }
            return true;
        }

        public static EnvironmentParams GetConnectionProperties()
        {
            try
            {
                // The decrypted cached string is parsed, so Password holds the plain value.
                return GetConnectionProperties(GetConnectionString());
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Returns null on any failure, including a null connectionString. Keys are matched after
        /// trimming and upper-casing, so "Server =x" is recognised.
        /// </summary>
        public static EnvironmentParams GetConnectionProperties(string connectionString)
        {
            EnvironmentParams envParam;

            string[] strings;
            string[] strSub;

            try
            {
                envParam = new EnvironmentParams();

                // Pieces are split at ';' and then at the first '=', so a value may contain '='
                // but not ';'. Values are stored untrimmed: 'Server = db1' gives SQLServer ' db1'.
                // A key given twice keeps its last value, and keys not listed leave
                // EnvironmentParams at its defaults.
                strings = connectionString.Split(';');
                foreach (string str in strings)
                {
                    strSub = str.Split(new char[] { '=' }, 2);
                    if (strSub.Length == 2)
                    {
                        switch (strSub[0].Trim().ToUpper())
                        {
                            case "SERVER":
                                envParam.SQLServer = strSub[1];
                                break;
                            case "UID":
                            case "USERID":
                            case "USER ID":
                                envParam.User = strSub[1];
                                break;
                            case "PWD":
                            case "PASSWORD":
                                envParam.Password = strSub[1];
                                break;
                            case "DATABASE":
                                envParam.Database = strSub[1];
                                break;
                            case "INTEGRATED SECURITY":
                            case "TRUSTED_CONNECTION":
                                // Only the current segment is passed, so the integrated flag comes
                                // from this key's own value.
                                envParam.Integrated = IsIntegratedSecurityEnabled(str);
                                break;
                        }
                    }
                }
                return envParam;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Ziska cast connection stringu a vrati par od nasledujuci - cislo od 0 == nazov, 1 == hodnota
        /// </summary>
        /// <param name="whichPart"></param>
        /// <param name="connectionString"></param>
        /// <param name="foundPart"></param>
        /// <returns></returns>
        private static bool getPartOfConnectionString(string[] whichPart, string connectionString, out string[] foundPart)
        {
            // Starts as two empty strings so callers can index the pair even when nothing is
            // found.
            foundPart = new string[] { "", "" };
            if ((connectionString != null) && (connectionString.Length > 0))
            {
                string[] strings = connectionString.Split(';');
                char[] separatorWhich = new char[] { '=' };
                string[] strSub;
                string foundUpper;

                foreach (string str in strings)
                {
                    strSub = str.Split(separatorWhich, 2);
                    if (strSub.Length > 1)
                    {
                        // Only the compared copy of the key is upper-cased and trimmed.
                        // foundPart[0] keeps the raw key, which TransformPwdInConnection needs to
                        // rebuild the exact text it replaces.
                        foundUpper = strSub[0].ToUpper().Trim();
                        foreach (string strTest in whichPart)
                        {
                            if (strTest.Equals(foundUpper))
                            {
                                foundPart = strSub;
                                // Takes everything after the raw key and its '=', the same text as
                                // strSub[1]; the first matching segment wins.
                                foundPart[1] = str.Remove(0, foundPart[0].Length + 1);
                                return true;
                            }
                        }
                    }
                }
            }

            return false;
        }



    }
}
