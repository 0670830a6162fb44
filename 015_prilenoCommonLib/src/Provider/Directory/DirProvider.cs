using System;
using System.DirectoryServices;
using System.Collections;
using System.Collections.Specialized;
using System.Security.Principal;
using System.Xml;
using System.Security;
using System.Text;

using prileno.CommonLib.ExceptionHandler;

namespace CommonHelper.Directory
{
    /// <summary>
    /// Base for a directory provider. Callers first run a search or bind an object, then read from
    /// that current result or object; the Get...ForSearchObject and Get...ForObject members rely on
    /// that state.
    /// </summary>
    public abstract class DirProvider : IDisposable
    {
        /// <summary>
        /// <see cref="DomainList"/> contains a <see cref="GlobalDirEntry"/> object for the main 
        /// domain. <see cref="m_mainGlobalDir"/> is a direct reference into this
        /// list that points to the <see cref="GlobalDirEntry"/> object that is
        /// currently in use.
        /// </summary>
        protected GlobalDirEntry m_mainGlobalDir;

        /// <summary>
        /// <see cref="DomainList"/> contains a <see cref="GlobalDirEntry"/> object for all 
        /// domains in a forest that uses a Global Catalog server. <see cref="m_currentGlobalDir"/>
        /// is a direct reference into this list that points to the <see cref="GlobalDirEntry"/>
        /// object that is currently in use.
        /// </summary>
        protected GlobalDirEntry m_currentGlobalDir;
        /// <summary>
        /// Error handler for derived providers; this class does not read it.
        /// </summary>
        protected ErrorHandler m_errorHandler;

        /// <summary>
        /// Set when the provider could not be set up. DirProviderInitError throws this exception
        /// from almost every member.
        /// </summary>
        public Exception InitializationException;

        #region Members diretly radet from XML config file
        // Directory Configuration Node from the XML
        protected XmlNode m_dirConfiguration;

        // All XML items are string values
        protected string m_DirMappingField;

        public XmlNode DirConfiguration { get { return m_dirConfiguration; } }
        /// <summary>
        /// Never returns null. A missing mapping field comes back as an empty string, so callers
        /// can concatenate or compare without a null check.
        /// </summary>
        public string DirMappingField 
        { 
            get 
            {
                if (m_DirMappingField != null)
                    return m_DirMappingField;
                return string.Empty;
            } 
        }
        /// <summary>
        /// Null when no current directory entry is selected yet, rather than throwing.
        /// </summary>
        public string CurrentServer
        {
            get
            {
                if (m_currentGlobalDir == null)
                    return null;
                return m_currentGlobalDir.CurrentServer;
            }
        }
        #endregion Members diretly radet from XML config file

        public GlobalDirEntry CurrentGlobalDir { get { return m_currentGlobalDir; } }

        /// <summary>
        /// Clock of the directory in UTC. VerifyPasswordExpired falls back to the local UTC clock
        /// when this getter throws.
        /// </summary>
        public abstract DateTime CurrentADTimeUTC { get; }
        public abstract string DirRoot{ get; }
        public abstract bool UseGlobalCatalog { get; }
        /// <summary>
        /// Holds GlobalDirEntry items. Dispose walks this list to clear the stored passwords.
        /// </summary>
        public abstract ArrayList DomainList { get; }
        public abstract GlobalDirEntry MainDomain { get; }

        /// <summary>
        /// Search the directory for the objects that match the LDAP filter. 
        /// Results may be retrieved using the additional methods defined below. 
        /// Additional methods include: SetNextObject(), GetDirPathForSearchObject(),
        /// GetStringForSearchObject(string propName) and GetInt32ForSearchObject(string propName).
        /// </summary>
        /// <param name="filter">The Filter Expression (i.e. "(anr=Jim)")</param>
        /// <returns>The number of objects found that match the expression</returns>
        public int SearchDirObject(string filter)
        {
            // Searches from the default base (empty string) over the whole subtree, loads the
            // default properties and collects all results.
            return SearchDirObject(filter, String.Empty, DirSearchType.SubTree, null, true);
        }

        public int SearchDirObject(string filter, GlobalDirEntry gdEntry)
        {
            // Uses the mapping path of the given entry as the search base, so gdEntry must not be
            // null.
            return SearchDirObject(filter, gdEntry.DirMappingPath, DirSearchType.SubTree, null, true);
        }

        public int SearchDirObject(string filter, string[] propToLoad)
        {
            return SearchDirObject(filter, String.Empty, DirSearchType.SubTree, propToLoad, true);
        }

        /// <summary>
        /// Like the other overloads, this one passes findAll as true.
        /// </summary>
        public int SearchDirObject(string filter, string searchBase, DirSearchType searchType)
        {
            return SearchDirObject(filter, searchBase, searchType, null, true);
        }

        public int SearchDirObject(string filter, string searchBase, DirSearchType searchType, string[] propToLoad)
        {
            return SearchDirObject(filter, searchBase, searchType, propToLoad, true);
        }

        /// <summary>
        /// Search the directory for the objects that match the LDAP filter. 
        /// Results may be retrieved using the additional methods defined below. 
        /// Additional methods include: SetNextObject(), GetDirPathForSearchObject(),
        /// GetStringForSearchObject(string propName) and GetInt32ForSearchObject(string propName).
        /// </summary>
        /// <param name="filter">The Filter Expression (i.e. "(anr=Jim)")</param>
        /// <param name="searchBase">The Search Root for the LDAP Search</param>
        /// <param name="searchType">The Scope for the LDAP Search</param>
        /// <returns>The number of objects found that match the expression</returns>
        public abstract int SearchDirObject(string filter, string searchBase, DirSearchType searchType, string[] propToLoad, bool findAll);

        /// <summary>
        /// Set the current search object to the next result in the search results. If
        /// <see cref="SearchDirObject(string, string, DirSearchType)"/> has not yet been called then 
        /// it will return false, otherwise it will return true unless there are no more
        /// results to iterate through.
        /// </summary>
        public abstract bool SetNextSearchObject();

        /// <summary>
        /// Get the LDAP path to the directory object in the current search result set.
        /// </summary>
        /// <returns>The directory path</returns>
        public abstract string GetDirPathForSearchObject();

        /// <summary>
        /// Get the String value of a property from a search result.
        /// </summary>
        /// <param name="propName">The desired property name</param>
        /// <returns>The value of the property</returns>
        public abstract string GetStringForSearchObject(string propName);

        /// <summary>
        /// Get the Int32 value of a property from a search result.
        /// </summary>
        /// <param name="propName">The desired property name</param>
        /// <returns>The value of the property</returns>
        public abstract int GetInt32ForSearchObject(string propName);

        /// <summary>
        /// Return the current search result from the search results
        /// </summary>
        /// <returns>The current search result</returns>
        public virtual SearchResult GetCurrentResultForSearchObject() { throw new NotSupportedException(); }

        /// <summary>
        /// Raw bytes of a property of the current search result, such as a binary identifier or
        /// SID.
        /// </summary>
        public abstract Byte[] GetByteArrayForSearchObject(string propName);

        /// <summary>
        /// Retrieves the Directory Path of the currently stored object handle
        /// </summary>
        /// <returns>The Directory Path</returns>
        public abstract string GetDirPathForObject();



        /// <summary>
        /// Retrieves a StringCollection of all properties from a search result
        /// </summary>
        public abstract StringCollection GetStringCollectionForSearchObject(string propName);

        /// <summary>
        /// Retrieves the count of items in a multivalued property
        /// </summary>
        /// <param name="propName">Name of the property</param>
        /// <returns>Count of items in property</returns>
        public abstract int GetPropertyCountForSearchObject(string propName);

        /// <summary>
        /// Binds to a directory object
        /// </summary>
        /// <param name="dirPath">LDAP Path of the object referenced</param>
        /// <returns>True for success</returns>
        public abstract bool SetDirObject(string dirPath);

        /// <summary>
        /// Binds to a directory object
        /// </summary>
        /// <param name="objectGuid">The ObjectGUID for the the object referenced</param>
        /// <param name="forDirObject">The GlobalDirEntry that the objectGUID belong to</param>
        /// <returns>True for success</returns>
        public abstract bool SetDirObject(Guid objectGuid, GlobalDirEntry forDirObject);

        /// <summary>
        /// Binds to a directory object
        /// </summary>
        /// <param name="objectSid">The SID for the the object referenced</param>
        /// <returns>True for success</returns>
        public abstract bool SetDirObject(SecurityIdentifier objectSid);

        /// <summary>
        /// Retrieves a string value of a single valued property
        /// </summary>
        /// <param name="propName">Name of the property referenced</param>
        /// <returns>String value of property value</returns>
        public abstract string GetStringForObject(string propName);

        /// <summary>
        /// Raw bytes of a property of the bound object.
        /// </summary>
        public abstract Byte[] GetByteArrayForObject(string propName);

        /// <summary>
        /// String form of a SID property of the bound object.
        /// </summary>
        public abstract string GetSidStringForObject(string propName);

        /// <summary>
        /// Retrieves the ObjectGUID for the object
        /// </summary>
        /// <returns>ObjectGUID for the object</returns>
        public abstract Guid GetUniqueIdentifierForSearchObject();

        /// <summary>
        /// Retrieves the SID value of the Object
        /// </summary>
        /// <param name="propName">"objectSid" if DirSrv = AD or "objectSid" if DirSrv <> AD</param>
        /// <returns>SID in a string</returns>
        public abstract string GetSidStringForSearchObject(string propName);

        /// <summary>
        /// Retrieves the primaryGroupID of the current object and returns the SID
        /// </summary>
        /// <returns>SID of the primary group</returns>
        public abstract string GetPrimaryGroupForSearchObject();

        /// <summary>
        /// Retrieves a StringCollection of all properties from a directory object
        /// </summary>
        /// <param name="propName">Name of the property from a current object</param>
        /// <returns>Property Values from the current object</returns>
        public abstract StringCollection GetStringCollectionForObject(string propName);

        /// <summary>
        /// Retrieves the primaryGroupID of the Directory Object and returns the SID
        /// </summary>
        /// <returns>SID of the primary group</returns>
        public abstract string GetPrimaryGroupForObject();

        /// <summary>
        /// Returns the child directory objects in the form of a hashtable
        /// </summary>
        /// <param name="objectPath">LDAP Path whose child objects you wish to enumerate</param>
        /// <returns>Hashtable of child objects accessible by their object GUID</returns>
        public abstract Hashtable GetChildObjectsAsHashtable(string objectPath);


        /// <summary>
        /// Builds the path of the child with the given GUID under objectPath.
        /// </summary>
        public abstract string GetChildPath(string objectPath, Guid guid);

        /// <summary>
        /// Returns the number of children if any present
        /// </summary>
        /// <param name="userPath">LDAP Path to object of interest</param>
        /// <returns>Number of children present or -1 for an error</returns>
        public abstract int GetNumberOfChildren(string userPath); 


        /// <summary>
        /// Retrieves the count of items in a multivalued property
        /// </summary>
        /// <param name="propName">Name of the property</param>
        /// <returns>Count of items in property</returns>
        public abstract int GetPropertyCountForObject(string propName);

        /// <summary>
        /// Retrieves an integer value of a property value
        /// </summary>
        /// <param name="propName">Property name you want the integer value for</param>
        /// <returns>Value of the property</returns>
        public abstract int GetInt32ForObject(string propName);

        /// <summary>
        /// Retrieves the ObjectGUID for the Directory Object
        /// </summary>
        /// <returns>Object GUID</returns>
        public abstract Guid GetUniqueIdentifierForObject();

        /// <summary>
        /// Sets a single value String property
        /// </summary>
        /// <param name="propName">Property Name</param>
        /// <param name="propValue">Property Value</param>
        public abstract void SetStringPropertyForObject(string propName, string propValue);

        /// <summary>
        /// AD only!
        /// Unlocks the user account
        /// </summary>
        public abstract void UnlockUserAccount();

        /// <summary>
        /// Attempts to commit any pending changes on the current object
        /// </summary>
        public abstract void CommitChangesForObject();


   

        /// <summary>
        /// Returns true on success. On failure the out parameters carry a result code and a message
        /// for the caller to show or log.
        /// </summary>
        public abstract bool ChangePassword(string user, SecureString oldPwd, SecureString newPwd, out PwdChangeResult errCode, out string errMessage);
        /// <summary>
        /// Sets a new password without the old one. Failures are reported like ChangePassword.
        /// </summary>
        public abstract bool SetPassword(string user, SecureString newPwd, out PwdChangeResult errCode, out string errMessage);

         /// <summary>
        /// <para>Gets the Account information for the current user based on the filter/search result. For Non AD servers, max- and max- info's are 0</para>
        /// </summary>
        /// <param name="pwdLastSet">Time of last password change</param>
        /// <param name="maxPwdAge">Max pwd age from User or Domain policy (in days)</param>
        /// <param name="pwdNeverExpires">User flag pwd never exiries</param>
        /// <param name="mustSetNextLogon">User must set password on next logon</param>
        /// <param name="accountDisabled">Account is disabled</param>
        /// <param name="accountLockedOut">Account is locked</param>
        /// <param name="accountExpired">Account is expired</param>
        /// <param name="cannotChangePwd">User cannot change password</param>
        public abstract void GetUserAccountInfo(string userDirPath,
                                        out int maxPwdAge,
                                        out Int64 pwdLastSet,
                                        out bool pwdNeverExpires,
                                        out bool mustSetNextLogon,
                                        out bool accountDisabled,
                                        out bool accountLockedOut,
                                        out bool accountExpired,
                                        out bool cannotChangePwd);

        /// <summary>
        /// <para>Gets the Account information for the current user based on the filter/search result. For Non AD servers, max- and max- info's are 0</para>
        /// </summary>
        /// <param name="pwdLastSet">Time of last password change</param>
        /// <param name="maxPwdAge">Max pwd age from User or Domain policy (in days)</param>
        /// <param name="pwdNeverExpires">User flag pwd never exiries</param>
        /// <param name="mustSetNextLogon">User must set password on next logon</param>
        /// <param name="accountDisabled">Account is disabled</param>
        /// <param name="accountLockedOut">Account is locked</param>
        /// <param name="accountExpired">Account is expired</param>
        /// <param name="cannotChangePwd">User cannot change password</param>
        /// <param name="badPwdCount">Currenct badPwdCount</param>
        public abstract void GetUserAccountInfo(string userDirPath,
                                        out int maxPwdAge,
                                        out Int64 pwdLastSet,
                                        out int badPwdCount,
                                        out bool pwdNeverExpires,
                                        out bool mustSetNextLogon,
                                        out bool accountDisabled,
                                        out bool accountLockedOut,
                                        out bool accountExpired,
                                        out bool cannotChangePwd);

        /// <summary>
        /// <para>Gets the Account information for the current user based on the filter/search result. For Non AD servers, max- and max- info's are 0</para>
        /// </summary>
        /// <param name="pwdLastSet">Time of last password change</param>
        /// <param name="maxPwdAge">Max pwd age from User or Domain policy (in days)</param>
        /// <param name="pwdNeverExpires">User flag pwd never exiries</param>
        /// <param name="mustSetNextLogon">User must set password on next logon</param>
        /// <param name="accountDisabled">Account is disabled</param>
        /// <param name="accountLockedOut">Account is locked</param>
        /// <param name="accountExpired">Account is expired</param>
        /// <param name="cannotChangePwd">User cannot change password</param>
        /// <param name="cannotChangePwdCheck">Flag if user cannot change password is to be checked</param>
        public abstract void GetUserAccountInfo(string userDirPath,
                                        out int maxPwdAge,
                                        out Int64 pwdLastSet,
                                        out bool pwdNeverExpires,
                                        out bool mustSetNextLogon,
                                        out bool accountDisabled,
                                        out bool accountLockedOut,
                                        out bool accountExpired,
                                        out bool cannotChangePwd,
                                        bool cannotChangePwdCheck);

        /// <summary>
        /// <para>Gets the Account information for the current user based on the filter/search result. For Non AD servers, max- and max- info's are 0</para>
        /// </summary>
        /// <param name="pwdLastSet">Time of last password change</param>
        /// <param name="maxPwdAge">Max pwd age from User or Domain policy (in days)</param>
        /// <param name="pwdNeverExpires">User flag pwd never exiries</param>
        /// <param name="mustSetNextLogon">User must set password on next logon</param>
        /// <param name="accountDisabled">Account is disabled</param>
        /// <param name="accountLockedOut">Account is locked</param>
        /// <param name="accountExpired">Account is expired</param>
        /// <param name="cannotChangePwd">User cannot change password</param>
        /// <param name="badPwdCount">Currenct badPwdCount</param>
        /// <param name="cannotChangePwdCheck">Flag if user cannot change password is to be checked</param>
        public abstract void GetUserAccountInfo(string userDirPath,
                                        out int maxPwdAge,
                                        out Int64 pwdLastSet,
                                        out int badPwdCount,
                                        out bool pwdNeverExpires,
                                        out bool mustSetNextLogon,
                                        out bool accountDisabled,
                                        out bool accountLockedOut,
                                        out bool accountExpired,
                                        out bool cannotChangePwd,
                                        bool cannotChangePwdCheck);

        /// <summary>
        /// <para>Gets the Account information for the current user based on the filter/search result. For Non AD servers, max- and max- info's are 0</para>
        /// </summary>
        /// <param name="pwdLastSet">Time of last password change</param>
        /// <param name="maxPwdAge">Max pwd age from User or Domain policy (in days)</param>
        /// <param name="pwdNeverExpires">User flag pwd never exiries</param>
        /// <param name="mustSetNextLogon">User must set password on next logon</param>
        /// <param name="accountDisabled">Account is disabled</param>
        /// <param name="accountLockedOut">Account is locked</param>
        /// <param name="accountExpired">Account is expired</param>
        /// <param name="accountExpiresUTC">Time and date when the account will expire</param>
        /// <param name="cannotChangePwd">User cannot change password</param>
        /// <param name="badPwdCount">Currenct badPwdCount</param>
        /// <param name="cannotChangePwdCheck">Flag if user cannot change password is to be checked</param>
        public virtual void GetUserAccountInfo(string userDirPath,
                                        out int maxPwdAge,
                                        out Int64 pwdLastSet,
                                        out int badPwdCount,
                                        out bool pwdNeverExpires,
                                        out bool mustSetNextLogon,
                                        out bool accountDisabled,
                                        out bool accountLockedOut,
                                        out bool accountExpired,
                                        out DateTime accountExpiresUTC,
                                        out bool cannotChangePwd,
                                        bool cannotChangePwdCheck) { throw new NotSupportedException(); }

        /// <summary>
        /// <para>Gets the Account information for the current user based on the binded directory object. For Non AD servers, max- and max- info's are 0</para>
        /// </summary>
        /// <param name="pwdLastSet">Time of last password change</param>
        /// <param name="maxPwdAge">Max pwd age from User or Domain policy (in days)</param>
        /// <param name="pwdNeverExpires">User flag pwd never exiries</param>
        /// <param name="mustSetNextLogon">User must set password on next logon</param>
        /// <param name="accountDisabled">Account is disabled</param>
        /// <param name="accountLockedOut">Account is locked</param>
        /// <param name="accountExpired">Account is expired</param>
        /// <param name="cannotChangePwd">User cannot change password</param>
        public abstract void GetObjectUserAccountInfo(
                                        out int maxPwdAge,
                                        out Int64 pwdLastSet,
                                        out bool pwdNeverExpires,
                                        out bool mustSetNextLogon,
                                        out bool accountDisabled,
                                        out bool accountLockedOut,
                                        out bool accountExpired,
                                        out bool cannotChangePwd);

        /// <summary>
        /// <para>Gets the Account information for the current user based on the binded directory object. For Non AD servers, max- and max- info's are 0</para>
        /// </summary>
        /// <param name="pwdLastSet">Time of last password change</param>
        /// <param name="maxPwdAge">Max pwd age from User or Domain policy (in days)</param>
        /// <param name="pwdNeverExpires">User flag pwd never exiries</param>
        /// <param name="mustSetNextLogon">User must set password on next logon</param>
        /// <param name="accountDisabled">Account is disabled</param>
        /// <param name="accountLockedOut">Account is locked</param>
        /// <param name="accountExpired">Account is expired</param>
        /// <param name="cannotChangePwd">User cannot change password</param>
        /// <param name="badPwdCount">Currenct badPwdCount</param>
        public abstract void GetObjectUserAccountInfo(
                                        out int maxPwdAge,
                                        out Int64 pwdLastSet,
                                        out int badPwdCount,
                                        out bool pwdNeverExpires,
                                        out bool mustSetNextLogon,
                                        out bool accountDisabled,
                                        out bool accountLockedOut,
                                        out bool accountExpired,
                                        out bool cannotChangePwd);
       
        /// <summary>
        /// <para>Gets the Account information for the current user based on the binded directory object. For Non AD servers, max- and max- info's are 0</para>
        /// </summary>
        /// <param name="pwdLastSet">Time of last password change</param>
        /// <param name="maxPwdAge">Max pwd age from User or Domain policy (in days)</param>
        /// <param name="pwdNeverExpires">User flag pwd never exiries</param>
        /// <param name="mustSetNextLogon">User must set password on next logon</param>
        /// <param name="accountDisabled">Account is disabled</param>
        /// <param name="accountLockedOut">Account is locked</param>
        /// <param name="accountExpired">Account is expired</param>
        /// <param name="cannotChangePwd">User cannot change password</param>
        /// <param name="cannotChangePwdCheck">Flag if user cannot change password is to be checked</param>
        public abstract void GetObjectUserAccountInfo(
                                        out int maxPwdAge,
                                        out Int64 pwdLastSet,
                                        out bool pwdNeverExpires,
                                        out bool mustSetNextLogon,
                                        out bool accountDisabled,
                                        out bool accountLockedOut,
                                        out bool accountExpired,
                                        out bool cannotChangePwd,
                                        bool cannotChangePwdCheck);
        
        /// <summary>
        /// <para>Gets the Account information for the current user based on the binded directory object. For Non AD servers, max- and max- info's are 0</para>
        /// </summary>
        /// <param name="pwdLastSet">Time of last password change</param>
        /// <param name="maxPwdAge">Max pwd age from User or Domain policy (in days)</param>
        /// <param name="pwdNeverExpires">User flag pwd never exiries</param>
        /// <param name="mustSetNextLogon">User must set password on next logon</param>
        /// <param name="accountDisabled">Account is disabled</param>
        /// <param name="accountLockedOut">Account is locked</param>
        /// <param name="accountExpired">Account is expired</param>
        /// <param name="cannotChangePwd">User cannot change password</param>
        /// <param name="badPwdCount">Currenct badPwdCount</param>
        /// <param name="cannotChangePwdCheck">Flag if user cannot change password is to be checked</param>
        public abstract void GetObjectUserAccountInfo(
                                        out int maxPwdAge,
                                        out Int64 pwdLastSet,
                                        out int badPwdCount,
                                        out bool pwdNeverExpires,
                                        out bool mustSetNextLogon,
                                        out bool accountDisabled,
                                        out bool accountLockedOut,
                                        out bool accountExpired,
                                        out bool cannotChangePwd,
                                        bool cannotChangePwdCheck);

        /// <summary>
        /// <para>Gets the Account information for the current user based on the binded directory object. For Non AD servers, max- and max- info's are 0</para>
        /// </summary>
        /// <param name="pwdLastSet">Time of last password change</param>
        /// <param name="maxPwdAge">Max pwd age from User or Domain policy (in days)</param>
        /// <param name="pwdNeverExpires">User flag pwd never exiries</param>
        /// <param name="mustSetNextLogon">User must set password on next logon</param>
        /// <param name="accountDisabled">Account is disabled</param>
        /// <param name="accountLockedOut">Account is locked</param>
        /// <param name="accountExpired">Account is expired</param>
        /// <param name="accountExpiresUTC">Time and date when the account will expire</param>
        /// <param name="cannotChangePwd">User cannot change password</param>
        /// <param name="badPwdCount">Currenct badPwdCount</param>
        /// <param name="cannotChangePwdCheck">Flag if user cannot change password is to be checked</param>
        public virtual void GetObjectUserAccountInfo(
                                        out int maxPwdAge,
                                        out Int64 pwdLastSet,
                                        out int badPwdCount,
                                        out bool pwdNeverExpires,
                                        out bool mustSetNextLogon,
                                        out bool accountDisabled,
                                        out bool accountLockedOut,
                                        out bool accountExpired,
                                        out DateTime accountExpiresUTC,
                                        out bool cannotChangePwd,
                                        bool cannotChangePwdCheck) { throw new NotSupportedException(); }

        /// <summary>
        /// Forces the current user to change their password
        /// </summary>
        public abstract void UserMustChangePasswordAtNextLogin(string userDirPath);

        /// <summary>
        /// Disables the current directory object
        /// </summary>
        public abstract void DisableUserAccount(string userDirPath);

        /// <summary>
        /// Enables the current directory object
        /// </summary>
        public abstract void EnableUserAccount(string userDirPath);

        /// <summary>
        /// Retrieve account information from the directory.
        /// </summary>
        /// <param name="pwdNeverExpires">True if password never expires, otherwise false</param>
        /// <param name="accountDisabled">True if account is disabled, otherwise false</param>
        /// <param name="accountLockedOut">True if account is locked, false if not</param>
        public abstract void GetSearchObjectAccountInfo(
            out bool pwdNeverExpires,
            out bool accountDisabled,
            out bool accountLockedOut);

        /// <summary>
        /// Tests if the user with the given directory object and username
        /// passes an LDAP access test with the password given.
        /// </summary>
        /// <returns>True if the user passed into the method can be authenticated,
        /// False if the authentication failed for any reason</returns>
        public abstract bool LogonTestForUser(string userDirPath, string username, SecureString password);

        /// <summary>
        /// Checks the given credentials against the given user object. This is a separate member
        /// from LogonTestForUser.
        /// </summary>
        public virtual bool ValidateCredentialsForUser(string userDirPath, string username, SecureString password) { throw new NotSupportedException(); }

       
        /// <summary>
        /// These act on the object bound by SetDirObject and return false rather than an exception
        /// where the implementation reports failure.
        /// </summary>
        public abstract bool DeleteCurrentObject();
        public abstract bool CreateNewOrganizationUnit(string name);
        public abstract bool MoveCurrentDirectoryObject(string newPath);

        /// <summary>
        /// Called first by Dispose. Must not depend on DomainList passwords, because those are
        /// cleared right after it.
        /// </summary>
        public abstract bool closeProvider();
     
        /// <summary>
        /// Returns the DirectoryEntry of the bound object.
        /// </summary>
        public virtual DirectoryEntry GetDirEntryForOject() { throw new NotSupportedException(); }

        /// <summary>
        /// Releases any other resources and memory still in use by the underlying provider class
        /// </summary>
        public void Dispose()
        {
            // Closes the connections before the stored bind passwords are wiped.
            closeProvider();

            // erase PWDs in memory
            if (DomainList != null && DomainList.Count > 0)
                foreach (GlobalDirEntry gd in DomainList)
                    if (gd != null && gd.DirPassword != null)
                    {
                        // Clear empties the SecureString before Dispose frees it. Null entries and
                        // entries without a password are skipped.
                        gd.DirPassword.Clear();
                        gd.DirPassword.Dispose();
                    }

            // The class has no finalizer of its own. This stops a finalizer in a derived class
            // from running again after Dispose.
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Frees the COM object behind a DirectoryEntry, then closes and disposes the managed
        /// wrapper. A null argument does nothing.
        /// </summary>
        internal static void ReleaseComObject(DirectoryEntry obj)
        {
            // Every call is traced, including calls with null.
            Helper.Helper.TraceWriter("ReleaseComObject");
            if (obj != null)
            {
                // A failure to release the native object is only traced, so Close and Dispose
                // below still run.
                try
                {
                    if (obj.NativeObject != null)
                        System.Runtime.InteropServices.Marshal.ReleaseComObject(obj.NativeObject);
                }
                catch (Exception ex)
                {
                    Helper.Helper.TraceWriter("DirProvider ReleaseComObject error: " + ex.ToString());
                }
                // Setting obj to null below only changes the local copy of the reference. The
                // caller's variable still points to the closed entry.
                obj.Close();
                obj.Dispose(); // sollte nicht mehr nötig sein, da der Destruktor Close() aufruft
                obj = null;
            }
        }

        /// <summary>
        /// Builds one report of the servers that failed for this domain, or an empty string if none
        /// failed. Every item must be an ApplicationException with a non-null InnerException, or
        /// the loop throws.
        /// </summary>
        internal static string connectToADExceptionBuilder(GlobalDirEntry gdEntry)
        {
            if (gdEntry.BadServerExceptions.Count > 0)
            {
                StringBuilder report = new StringBuilder();

                // The first line names the domain by its mapping path. Each following line names
                // one failed server.
                report.Append("Domain: " + gdEntry.DirMappingPath + Environment.NewLine);

                report.Append(" Failed to connect to server:" + Environment.NewLine);
                // Line breaks in the inner message are removed so each server stays on one line of
                // the report.
                foreach (ApplicationException e in gdEntry.BadServerExceptions)
                    report.Append(" - " + e.Message + " (" + e.InnerException.Message.Replace(Environment.NewLine, "") + ")" + Environment.NewLine);

                // The list is emptied, so each failure is reported only once. A second call with
                // no new failures returns an empty string.
                gdEntry.BadServerExceptions.Clear();
                return report.ToString();
            }
            else
                return string.Empty;
        }

        internal static string ConvertDirPathSpezialCharacters(string path)
        {
            // Skips past "//", then past the next '/', which ends the server name. A path with no
            // '/' after the server keeps its text from the start of the string.
            string dirPath = path.Substring(path.IndexOf("/", path.IndexOf("//") + 2) + 1);
            // replace (not) escaped / with \/ to prevent the DirectoryEntry constructor 
            // from mixing it up with domain separation
            dirPath = dirPath.Replace("/", "\\/");
            // A slash that was already escaped turned into "\\/" in the step above. This puts it
            // back to "\/", so input such as "a\/b" keeps one escape.
            dirPath = dirPath.Replace("\\\\/", "\\/");

            return dirPath;
        }

        /// <summary>
        /// Upper-case hex with two characters per byte and no separators. For example, {0x1F, 0xA0}
        /// gives "1FA0", and an empty array gives an empty string.
        /// </summary>
        internal static string ToHexString(Byte[] bytes)
        {
            char[] cHexBytes = {'0', '1', '2', '3', '4', '5', '6', '7',
                              '8', '9', 'A', 'B', 'C', 'D', 'E', 'F' };
            char[] chars = new char[bytes.Length * 2];
            for (int i = 0; i < bytes.Length; i++)
            {
                int b = bytes[i];
                // The high nibble comes first. For 0xA0, 0xA0 >> 4 = 10 gives 'A', then 0xA0 & 0xF
                // = 0 gives '0'.
                chars[i * 2] = cHexBytes[b >> 4];
                chars[i * 2 + 1] = cHexBytes[b & 0xF];
            }
            return new string(chars);
        }

        /// <summary>
        /// pwdLastSet is read as DateTime ticks in UTC. pwdExpTimeSpan is the time left until
        /// expiry and is negative once the date has passed. It is set even when the method returns
        /// false.
        /// </summary>
        public static bool VerifyPasswordExpired(DirProvider currentProv, Int64 pwdLastSet, int maxPwdAge, bool pwdNeverExpires, bool mustSetNextLogon, out TimeSpan pwdExpTimeSpan)
        {
            DateTime currentADTimeUTC;
            try
            {
                // The provider clock is preferred. If it throws, for example on
                // DirProviderInitError, the local UTC clock is used, so this method never fails
                // for that reason.
                currentADTimeUTC = currentProv.CurrentADTimeUTC;
            }
            catch (Exception ex)
            {
                TraceHelper.Write(ex);
                currentADTimeUTC = DateTime.UtcNow;
            }

            bool pwdExpired = false;

            // check if password is expired
            DateTime pwdSetDate  = new DateTime(pwdLastSet, DateTimeKind.Utc).AddDays(maxPwdAge);
            // Example: password set 50 days ago with maxPwdAge 42. The expiry date is 8 days in
            // the past, the span is about -8 days, and the method returns true.
            pwdExpTimeSpan = (pwdSetDate.Subtract(currentADTimeUTC));

            // maxPwdAge of 0 or less, the never-expires flag, or a pending
            // must-change-at-next-logon all give false. An expiry date equal to the current time
            // already counts as expired.
            if (pwdSetDate.Ticks <=  currentADTimeUTC.Ticks && maxPwdAge > 0 && !pwdNeverExpires && !mustSetNextLogon)
                pwdExpired = true;

            return pwdExpired;
        }

    }
    #region Class DirProviderInitError
    /// <summary>
    /// This DirProvider throws always an exception - indicating an ini error of the provider
    /// </summary>
    public class DirProviderInitError : DirProvider
    {
        /// <summary>
        /// Stored for callers, which decide how long this error provider stays in use. This class
        /// does not read it.
        /// </summary>
        public int BadProviderTimeout;
        /// <summary>
        /// Creation time in UTC. Read together with BadProviderTimeout by callers.
        /// </summary>
        public DateTime ErrorOccuredAt = DateTime.UtcNow;
        /// <summary>
        /// Lets callers log the setup error only once. This class does not change it.
        /// </summary>
        public bool ErrorLogged = false;

        /// <summary>
        /// initError is rethrown from almost every member. If it is null, those throw statements
        /// raise a NullReferenceException instead.
        /// </summary>
        public DirProviderInitError(Exception initError, int badProviderTimeout)
        {
            // copy all params in member vars
            InitializationException = initError;
            BadProviderTimeout = badProviderTimeout;
        }

        /// <summary>
        /// Unlike these members, DirRoot below returns null instead of throwing.
        /// </summary>
        public override DateTime CurrentADTimeUTC { get { throw InitializationException; } }
        public override string DirRoot { get { return null; } }
        public override bool UseGlobalCatalog { get { throw InitializationException; } }
        /// <summary>
        /// Dispose reads this property after closeProvider, so Dispose on this class throws
        /// InitializationException.
        /// </summary>
        public override ArrayList DomainList { get { throw InitializationException; } }
        public override GlobalDirEntry MainDomain { get { throw InitializationException; } }

        public override int SearchDirObject(string filter, string searchBase, DirSearchType searchType, string[] propToLoad, bool findAll) { throw InitializationException; }
        public override bool SetNextSearchObject() { throw InitializationException; }
        public override string GetDirPathForSearchObject() { throw InitializationException; }
        public override string GetStringForSearchObject(string propName) { throw InitializationException; }
        public override int GetInt32ForSearchObject(string propName) { throw InitializationException; }
        public override Byte[] GetByteArrayForSearchObject(string propName) { throw InitializationException; }
        public override string GetSidStringForObject(string propName) { throw InitializationException; }
        public override Guid GetUniqueIdentifierForSearchObject() { throw InitializationException; }
        public override string GetSidStringForSearchObject(string propName) { throw InitializationException; }
        public override string GetPrimaryGroupForSearchObject() { throw InitializationException; }
        public override string GetDirPathForObject() { throw InitializationException; }
        public override StringCollection GetStringCollectionForSearchObject(string propName) { throw InitializationException; }
        public override int GetPropertyCountForSearchObject(string propName) { throw InitializationException; }
        public override bool SetDirObject(string dirPath) { throw InitializationException; }
        public override bool SetDirObject(Guid objectGuid, GlobalDirEntry forDirObject) { throw InitializationException; }
        public override bool SetDirObject(SecurityIdentifier objectSid) { throw InitializationException; }
        public override string GetStringForObject(string propName) { throw InitializationException; }
        public override Byte[] GetByteArrayForObject(string propName) { throw InitializationException; }

        public override StringCollection GetStringCollectionForObject(string propName) { throw InitializationException; }
        public override string GetPrimaryGroupForObject() { throw InitializationException; }
        public override Hashtable GetChildObjectsAsHashtable(string objectPath) { throw InitializationException; }

        public override string GetChildPath(string objectPath, Guid guid) { throw InitializationException; }
        public override int GetNumberOfChildren(string userPath) { throw InitializationException; }
        public override int GetPropertyCountForObject(string propName) { throw InitializationException; }
        public override int GetInt32ForObject(string propName) { throw InitializationException; }
        public override Guid GetUniqueIdentifierForObject() { throw InitializationException; }
        public override void SetStringPropertyForObject(string propName, string propValue) { throw InitializationException; }
        public override void UnlockUserAccount() { throw InitializationException; }
        public override void CommitChangesForObject() { throw InitializationException; }

        public override bool ChangePassword(string user, SecureString oldPwd, SecureString newPwd, out PwdChangeResult errCode, out string errMessage) { throw InitializationException; }
        public override bool SetPassword(string user, SecureString newPwd, out PwdChangeResult errCode, out string errMessage) { throw InitializationException; }
        public override void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out Int64 pwdLastSet, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd) { throw InitializationException; }
        public override void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out Int64 pwdLastSet, out int badPwdCount, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd) { throw InitializationException; }
        public override void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out Int64 pwdLastSet, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd, bool cannotChangePwdCheck) { throw InitializationException; }
        public override void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out Int64 pwdLastSet, out int badPwdCount, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out DateTime accountExpiresUTC, out bool cannotChangePwd, bool cannotChangePwdCheck) { throw InitializationException; }
        public override void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out Int64 pwdLastSet, out int badPwdCount, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd, bool cannotChangePwdCheck) { throw InitializationException; }

        public override void GetObjectUserAccountInfo(out int maxPwdAge, out Int64 pwdLastSet, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out  bool accountExpired, out bool cannotChangePwd) { throw InitializationException; }
        public override void GetObjectUserAccountInfo(out int maxPwdAge, out Int64 pwdLastSet, out int badPwdCount, out bool pwdNeverExpires, out bool mustSetNextLogon, out  bool accountDisabled, out  bool accountLockedOut, out  bool accountExpired, out  bool cannotChangePwd) { throw InitializationException; }
        public override void GetObjectUserAccountInfo(out int maxPwdAge, out Int64 pwdLastSet, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd, bool cannotChangePwdCheck) { throw InitializationException; }
        public override void GetObjectUserAccountInfo(out int maxPwdAge, out Int64 pwdLastSet, out int badPwdCount, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd, bool cannotChangePwdCheck) { throw InitializationException; }
        public override void GetObjectUserAccountInfo(out int maxPwdAge, out Int64 pwdLastSet, out int badPwdCount, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out DateTime accountExpiresUTC, out bool cannotChangePwd, bool cannotChangePwdCheck) { throw InitializationException; }

        public override void UserMustChangePasswordAtNextLogin(string userDirPath) { throw InitializationException; }
        public override void DisableUserAccount(string userDirPath) { throw InitializationException; }
        public override void EnableUserAccount(string userDirPath) { throw InitializationException; }

        public override void GetSearchObjectAccountInfo(out bool pwdNeverExpires, out bool accountDisabled, out bool accountLockedOut) { throw InitializationException; }
        public override bool LogonTestForUser(string userDirPath, string username, SecureString password) { throw InitializationException; }
        public override bool ValidateCredentialsForUser(string userDirPath, string username, SecureString password) { throw InitializationException; }

        public override bool DeleteCurrentObject() { throw InitializationException; }
        public override bool CreateNewOrganizationUnit(string name) { throw InitializationException; }
        public override bool MoveCurrentDirectoryObject(string newPath) { throw InitializationException; }

        /// <summary>
        /// Returns true without doing anything, so closing the error provider does not throw.
        /// </summary>
        public override bool closeProvider() { return true; }

        public override SearchResult GetCurrentResultForSearchObject() { throw InitializationException; }
        public override DirectoryEntry GetDirEntryForOject() { throw InitializationException; }
    }
    #endregion Class DirProviderInitError
}
