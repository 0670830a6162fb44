using System;
using System.Collections;
using System.Collections.Generic;

namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// Provides helper methods related to database connection handling. 
    /// </summary>
    public class ConnectionHelper
    {
        /// <summary>
        /// Merges the specified new server, database, user and password parameters to 
        /// an old connection string, and returns the new connection string.
        /// </summary>
        /// <param name="oldConnectionString">The old connection string.</param>
        /// <param name="server">The new server parameter to merge.</param>
        /// <param name="dbname">The new database name parameter to merge.</param>
        /// <param name="user">The new user parameter to merge.</param>
        /// <param name="pwd">The new password parameter to merge.</param>
        /// <param name="encryptPwd">Indicates whether to encrypt the password or not.</param>
        /// <returns>Updated connection string.</returns>
        /// <remarks>If the new connection string doesn't contain 
        /// i.e. user-id, then it will take the user parameter value.
        /// </remarks>
        public static string RecreateConnectionString(string oldConnectionString, 
            string server, string dbname, string user, string pwd, bool integrated, bool encryptPwd)
        {
            // A null old string is treated as empty, so the method then builds a string from the
            // new values alone.
            if (oldConnectionString == null)
                oldConnectionString = string.Empty;

            string newConnectionString = string.Empty;

            // The string is split at every ';', so a value that itself holds a ';' is cut into
            // separate items.
            string[] connectionItems = oldConnectionString.Split(';');
            string connectionStringsDelimiter = string.Empty;
            bool integratedSecurityFound = false;
            bool passwordFound = false;
            bool userIdFound = false;
            bool serverFound = false;
            bool databaseNameFound = false;
            bool emptyPwdFound = false;
            foreach (string connectionItem in connectionItems)
            {
                // The split is at the first '=' only, so a value that holds '=' stays whole in
                // items[1]. An item with no '=' yields one element, keeps its text and is copied
                // through as a bare key.
                string[] items = connectionItem.Split(new char[] { '=' }, 2);
                if(items.Length==2)
                { 
                    // Keys are matched without regard to case. The key keeps its original spelling
                    // in the output, and only the value is replaced.
                    switch(items[0].Trim().ToUpper())
                    {
                        case "SERVER":
                            items[1] = server;
                            serverFound = true;
                            break;
                        case "UID":
                        case "USERID":
                        case "USER ID":
                            items[1] = user;
                            userIdFound = true;
                            break;
                        case "PWD":
                        case "PASSWORD":
                            // The value is replaced even when the new password is empty, so an old
                            // password never survives into the result.
                            if (encryptPwd)
                                items[1] = prileno.vSIT.vSecureIT.Encrypt(pwd);
                            else
                                items[1] = pwd;

                            // When items[1] ends up empty, the '=' below
                            // would not be written. The flag appends it so the key still reads as
                            // "pwd=" rather than a bare "pwd".
                            if (string.IsNullOrEmpty(items[1]))
                                emptyPwdFound = true;

                            passwordFound = true;
                            break;
                        case "DATABASE":
                            items[1] = dbname;
                            databaseNameFound = true;
                            break;
                        case "INTEGRATED SECURITY":
                        case "TRUSTED_CONNECTION":
                            // An existing integrated-security key is always given the value
                            // "sspi", whatever the integrated argument says.
                            items[1] = "sspi";
                            integratedSecurityFound = true;
                            break;
                    }
                }
                // Empty items, such as the one after a trailing ';', are dropped, so "a=1;;b=2;"
                // is written back as "a=1;b=2".
                if(items.Length>0 && items[0].Length>0)
                {
                    // The delimiter is empty until the first item is written, so the result never
                    // starts with ';'.
                    newConnectionString += connectionStringsDelimiter + items[0];
                    if(items.Length>1 && !string.IsNullOrEmpty(items[1]))
                        newConnectionString += "=" + items[1];
                    // This runs only for the password item, because the flag is set nowhere else
                    // and is cleared here straight after use.
                    if (emptyPwdFound)
                    {
                        newConnectionString += "=";
                        emptyPwdFound = false;
                    }
                    if (connectionStringsDelimiter.Length == 0)
                        connectionStringsDelimiter = ";";
                }
            }

            // Keys that were missing from the old string are appended after the kept items, in a
            // fixed order: server, trusted_connection, uid, pwd, database.
            if (false == serverFound)
                newConnectionString += connectionStringsDelimiter + "server=" + server;
            // If the old string gave no items, server was appended without a separator. Setting
            // the delimiter here makes every later append start with ';'.
            if (connectionStringsDelimiter.Length == 0)
                connectionStringsDelimiter = ";";
            if (false == integratedSecurityFound)
            {
                if (integrated)
                    newConnectionString += connectionStringsDelimiter + "trusted_connection=SSPI";
            }
            // User and password are appended only for non-integrated logins. With integrated
            // security, a missing uid or pwd stays missing.
            if (false == userIdFound && !integrated)
                newConnectionString += connectionStringsDelimiter + "uid=" + user;
            if (false == passwordFound && !integrated)
            {
                // An empty or null password is still written, as "pwd=" or "pwd=" followed by its
                // encrypted form.
                if (encryptPwd)
                    newConnectionString += connectionStringsDelimiter + "pwd=" + prileno.vSIT.vSecureIT.Encrypt(pwd);
                else
                    newConnectionString += connectionStringsDelimiter + "pwd=" + pwd;
            }
            // Example: old "server=a;uid=u", new server "b", database "d", password "p", not
            // integrated, no encryption, gives "server=b;uid=<user>;pwd=p;database=d".
            if(false==databaseNameFound)
                newConnectionString += connectionStringsDelimiter + "database=" + dbname;

            return newConnectionString;
        }
        /// <summary>
        /// Encrypts the value of the first PWD or PASSWORD item and returns the whole string. With
        /// no such item the input is returned unchanged. A null input throws.
        /// </summary>
        public static string EncryptConnectionString(string connectionString)
        {
            string[] connectionItems = connectionString.Split(';');
            foreach (string connectionItem in connectionItems)
            {
                string[] items = connectionItem.Split(new char[] { '=' }, 2);
                if( items.Length==2)
                { 
                    switch(items[0].ToUpper())
                    {
                        case "PWD":
                        case "PASSWORD":
                            // Replace works on the text "key=value" and changes every place it
                            // occurs in the string, not just the item that was found. The key
                            // keeps its original case.
                            string newConnectionString = connectionString.Replace(items[0] + "=" + items[1], items[0] + "=" + prileno.vSIT.vSecureIT.Encrypt(items[1]));
                            // Only the first password item is handled; the method returns at once.
                            return newConnectionString;
                    }
                }
            }
            return connectionString;
        }
        /// <summary>
        /// Counterpart of EncryptConnectionString: decrypts the value of the first PWD or PASSWORD
        /// item.
        /// </summary>
        public static string DecryptConnectionString(string connectionString)
        {
            string[] connectionItems = connectionString.Split(';');
            foreach (string connectionItem in connectionItems)
            {
                string[] items = connectionItem.Split(new char[] { '=' }, 2);
                if (items.Length == 2)
                {
                    switch (items[0].ToUpper())
                    {
                        case "PWD":
                        case "PASSWORD":
                            // An empty value is left empty instead of being passed to Decrypt.
                            string newConnectionString = connectionString.Replace(items[0] + "=" + items[1], items[0] + "=" + 
                                (String.IsNullOrEmpty(items[1]) ? String.Empty : prileno.vSIT.vSecureIT.Decrypt(items[1])));
                            return newConnectionString;
                    }
                }
            }
            return connectionString;
        }
        /// <summary>
        /// Removes the text of the first PWD or PASSWORD item and keeps its separators, so
        /// "a=1;pwd=x;b=2" becomes "a=1;;b=2".
        /// </summary>
        public static string ConnectionStringWithoutPwd(string connectionString)
        {
            string[] connectionItems = connectionString.Split(';');
            foreach (string connectionItem in connectionItems)
            {
                string[] items = connectionItem.Split(new char[] { '=' }, 2);
                if (items.Length == 2)
                {
                    switch (items[0].Trim().ToUpper())
                    {
                        case "PWD":
                        case "PASSWORD":
                            // Replace removes every place where the same "key=value" text occurs.
                            string newConnectionString = connectionString.Replace(items[0] + "=" + items[1], "");
                            return newConnectionString;
                    }
                }
            }
            return connectionString;
        }
    }

    ///////// preferences /////////

    /// <summary>
    /// Defines preferences tab page properties.
    /// </summary>
    public class PreferencesTabPage : IComparable
    {
        string m_ControlFullName = string.Empty;
        string m_AssemblyName = string.Empty;
        string m_IconPath = string.Empty;
        int m_OrderNum = 0;
        PreferencesPageTypes m_PageType = PreferencesPageTypes.User;
        bool m_OnlySysAdmin = false;

        /// <summary>
        /// Initializes a new instance of the PreferencesTabPage class.
        /// </summary>
        public PreferencesTabPage() { }

        /// <summary>
        /// Gets a unique string identifier.
        /// </summary>
        public string UniqueID { get { return AssemblyName + ControlFullName; } }
        /// <summary>
        /// Gets or sets the order number of the TabPage.
        /// </summary>
        public int OrderNum
        {
            get { return m_OrderNum; }
            set { m_OrderNum = value; }
        }
        /// <summary>
        /// Gets or sets the preferences page type.
        /// </summary>
        public PreferencesPageTypes PageType
        {
            get { return m_PageType; }
            set { m_PageType = value; }
        }
        /// <summary>
        /// Gets or sets the full name of the user control class of type <c>UserControlPage</c> that is hosted by this TabPage.
        /// </summary>
        public string ControlFullName
        {
            get { return m_ControlFullName; }
            set { m_ControlFullName = value; }
        }
        /// <summary>
        /// Gets or sets the name of the assemgly where the the user control class of type <c>UserControlPage</c> that is hosted by this TabPage exists.
        /// </summary>
        public string AssemblyName
        {
            get { return m_AssemblyName; }
            set { m_AssemblyName = value; }
        }
        /// <summary>
        /// Gets or sets the path to the icon file.
        /// </summary>
        public string IconPath
        {
            get { return m_IconPath; }
            set { m_IconPath = value; }
        }
        /// <summary>
        /// Gets or sets whether the tab page should be shown to machine admin users only.
        /// </summary>
        public bool OnlySysAdmin
        {
            get { return m_OnlySysAdmin; }
            set { m_OnlySysAdmin = value; }
        }

        /// <summary>
        /// Determines whether the specified System.Object is equal to the current System.Object.
        /// </summary>
        /// <param name="obj">The System.Object to compare with the current System.Object.</param>
        /// <returns>true if the specified System.Object is equal to the current System.Object; otherwise, false.</returns>
        public override bool Equals(object obj)
        {
            // Two pages are equal when the control name and the assembly name both match, compared
            // with case. OrderNum, PageType, IconPath and OnlySysAdmin are not compared.
            if (!(obj is PreferencesTabPage))
                return false;

            PreferencesTabPage pg = obj as PreferencesTabPage;
            return (m_ControlFullName == pg.ControlFullName && m_AssemblyName == pg.AssemblyName);
        }

        /// <summary>
        /// Compares the current instance with another object of the same type. It returns a 32-bit signed integer that indicates whether the current instance precedes, follows, or occurs in same position in the sort order as the value parameter.
        /// </summary>
        /// <param name="obj">An object to compare with this instance. </param>
        /// <returns>A 32-bit signed integer that indicates whether the current instance precedes, follows, or occurs in same position in the sort order as the value parameter.</returns>
        public int CompareTo(object obj)
        {
            // Sorting is by OrderNum only, so pages with the same number have no defined order
            // between them. The argument must be a PreferencesTabPage, because any other object
            // leaves tp null and the next line throws.
            PreferencesTabPage tp = obj as PreferencesTabPage;
            return OrderNum.CompareTo(tp.OrderNum);
        }
        /// <summary>
        /// Serves as a hash function for a particular type, suitable for use in hashing algorithms and data structures like a hash table. 
        /// </summary>
        /// <returns>A hash code for the current System.Object.</returns>
        public override int GetHashCode()
        {
            return UniqueID.GetHashCode();
        }
    }

    ///////// connection (remote) credentials /////////

    /// <summary>
    /// Provides connection credentials parameters.
    /// </summary>
    public class ConnectionCredentialsParams : ICloneable
    {
        /// <summary>
        /// Indicates the identification number of the default credentials to be inherited by child objects.
        /// </summary>
        public int DefaultCredId = 0;
        /// <summary>
        /// Indicates the identification number of the credentials to be used when connecting to underlaying physical terminal of a connection.
        /// </summary>
        public int CredentialsId = 0;

        /// <summary>
        /// Indicates the folder/connection credentials usage type.
        /// </summary>
        public UpgradeHelper2012.OldClasses.CredentialsUsage CredentialsUsage = CredentialsUsage.None;

        /// <summary>
        /// Creates a new object that is a copy of the current instance.
        /// </summary>
        /// <returns>A new object that is a copy of this instance.</returns>
        public object Clone()
        {
            // MemberwiseClone makes a shallow copy. Here every field is an int or an enum-typed
            // field, so the copy holds its own values.
            return this.MemberwiseClone();
        }

        /// <summary>
        /// Determines whether the specified System.Object is equal to the current System.Object.
        /// </summary>
        /// <param name="obj">The System.Object to compare with the current System.Object.</param>
        /// <returns>true if the specified System.Object is equal to the current System.Object; otherwise, false.</returns>
        public override bool Equals(object obj)
        {
            if (!(obj is ConnectionCredentialsParams))
                return false;

            // GetFields() without binding flags returns the public instance fields. Adding a
            // public field therefore adds it to the comparison automatically.
            foreach (System.Reflection.FieldInfo fi in typeof(ConnectionCredentialsParams).GetFields())
                if (!fi.GetValue(this).Equals(fi.GetValue(obj)))
                    return false;

            return true;
        }
        /// <summary>
        /// Serves as a hash function for a particular type, suitable for use in hashing algorithms and data structures like a hash table. 
        /// </summary>
        /// <returns>A hash code for the current System.Object.</returns>
        public override int GetHashCode()
        {
            return CredentialsId.GetHashCode();
        }
    }

    ///////// ICA specific connection parameters /////////

    /// <summary>
    /// Provides ICA specific connection parameters.
    /// </summary>
    public class ConnectionICAParams : ICloneable
    {
        /// <summary>
        /// Indicates the encryption level to be used with ICA type connection.
        /// </summary>
        public ICAEncryption Encryption;
        /// <summary>
        /// Indicates the remote port to connect to.
        /// </summary>
        public string Port = "1494";
        /// <summary>
        /// Indicates whether smart sizing should be enabled.
        /// </summary>
        public bool SmartSizing = true;
        /// <summary>
        /// Indicates the number of colors, bitdepth.
        /// </summary>
        public ICAColorDepth ColorDepth = ICAColorDepth.ColorDepth16Bit;
        /// <summary>
        /// Indicates whether to redirect local clients drives to remote session.
        /// </summary>
        public bool LocalDrives;
        /// <summary>
        /// Indicates whether to redirect local printer to remote session.
        /// </summary>
        public bool Printer;
        /// <summary>
        /// Indicates whether LPT ports should be mapped to remote session.
        /// </summary>
        public bool LPTPort;
        /// <summary>
        /// Indicates whether COM ports should be mapped to remote session.
        /// </summary>
        public bool COMPort;
        /// <summary>
        /// Indicates whether to enable compression of packets.
        /// </summary>
        public bool Compression;
        /// <summary>
        /// Indicates whether to enable bitmap caching. 
        /// </summary>
        public bool BitmapCaching;
        /// <summary>
        /// Indicates whether to enable the queue facility.
        /// </summary>
        public bool Queue;
        /// <summary>
        /// Indicates whether to enable session reliability and automatic client reconnect.
        /// </summary>
        public bool SessionReliability;
        /// <summary>
        /// Indicates whether to enable remote audio function.
        /// </summary>
        public ICARemoteAudio RemoteAudio;

        /// <summary>
        /// Creates a new object that is a copy of the current instance.
        /// </summary>
        /// <returns>A new object that is a copy of this instance.</returns>
        public object Clone()
        {
            // The copy shares the Port string with the original. The string is immutable, so a
            // change to one object's Port does not reach the other.
            return this.MemberwiseClone();
        }

        /// <summary>
        /// Determines whether the specified System.Object is equal to the current System.Object.
        /// </summary>
        /// <param name="obj">The System.Object to compare with the current System.Object.</param>
        /// <returns>true if the specified System.Object is equal to the current System.Object; otherwise, false.</returns>
        public override bool Equals(object obj)
        {
            if (!(obj is ConnectionICAParams))
                return false;

            // Port is compared as a string, so "1494" and " 1494" are different.
            foreach (System.Reflection.FieldInfo fi in typeof(ConnectionICAParams).GetFields())
                if (!fi.GetValue(this).Equals(fi.GetValue(obj)))
                    return false;

            return true;
        }
        /// <summary>
        /// Serves as a hash function for a particular type, suitable for use in hashing algorithms and data structures like a hash table. 
        /// </summary>
        /// <returns>A hash code for the current System.Object.</returns>
        public override int GetHashCode()
        {
            return Port == null ? 0 : Port.GetHashCode();
        }
    }

    ///////// offline data /////////

    /// <summary>
    /// Defines raw data that needs to be cached in order to use the application offline.
    /// </summary>
    public class OfflineData
    {
        /// <summary>
        /// Cached list of credentials.
        /// </summary>
        public List<CredentialsParams> CachedCredentials = null;
        /// <summary>
        /// Cached list of folders.
        /// </summary>
        public List<FolderParams> CachedFolders = null;
        /// <summary>
        /// Cached list of connections.
        /// </summary>
        public List<ConnectionParams> CachedConnections = null;
        /// <summary>
        /// Cached list of external apps.
        /// </summary>
        public List<ExternalAppParams> CachedExternalApps = null;
        /// <summary>
        /// Cached list of icons.
        /// </summary>
        public List<IconParams> CachedIcons = null;
        /// <summary>
        /// Data related to configuration (SQL view vw_org_configKeys).
        /// </summary>
        public List<ConfigKeyParams> CachedConfigKeys = null;
        /// <summary>
        /// Preferences (SQL view vw_prefs3).
        /// </summary>
        public List<ConfigKeyParams> CachedPreferences = null;
        /// <summary>
        /// Assigned groups cached data.
        /// </summary>
        public List<int> CachedAssignedGroups = null;
        /// <summary>
        /// Parent-child relational table in the database.
        /// </summary>
        public CommonHelper.Helper.SerializableDictionary<SecurityDataItem, SecurityDataItem> CachedParentChildTable = null;
    }

    /// <summary>
    /// Represents a Key-Value pair.
    /// </summary>
    public class ConfigKeyParams
    {
        /// <summary>
        /// The Key
        /// </summary>
        public string Key;
        /// <summary>
        /// The Value
        /// </summary>
        public string Value;

        /// <summary>
        /// Transforms the Hashtable object to a list of ConfigKeyParams
        /// </summary>
        /// <param name="ht">The hashtable object</param>
        /// <returns>List of ConfigKeyParams objects.</returns>
        public static List<ConfigKeyParams> TransformHashtableToList(Hashtable ht)
        {
            List<ConfigKeyParams> list = new List<ConfigKeyParams>();
            if (ht != null)
            {
                // Every key must be a string; a key of any other type makes this cast throw. The
                // order of the list follows the enumeration order of the Hashtable, not the order
                // in which items were added.
                foreach (string key in ht.Keys)
                {
                    ConfigKeyParams kvp = new ConfigKeyParams();
                    kvp.Key = key;
                    // Convert.ToString turns a null value into an empty string, so this value can
                    // never be null.
                    kvp.Value = Convert.ToString(ht[key]);
                    list.Add(kvp);
                }
            }
            return list;
        }
        /// <summary>
        /// Transforms the List of ConfigKeyParams objects into Hashtable.
        /// </summary>
        /// <param name="myList">The list of ConfigKeyParams objects.</param>
        /// <returns>Hashtable object.</returns>
        public static Hashtable TransformListToHashtable(List<ConfigKeyParams> myList)
        {
            // Returns an empty Hashtable, not null, when the list is null or empty.
            Hashtable ht = new Hashtable();
            if (myList != null)
            {
                foreach (ConfigKeyParams kvp in myList)
                    if (!ht.ContainsKey(kvp.Key))
                        ht.Add(kvp.Key, kvp.Value);
            }
            return ht;
        }
    }
}
