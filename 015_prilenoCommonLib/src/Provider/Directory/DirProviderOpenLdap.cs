using System;
using System.DirectoryServices.Protocols;
using System.Net;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Collections;
using System.Collections.Specialized;
using System.DirectoryServices;
using System.Security;
using System.Security.Principal;
using System.Threading;
using System.Xml;

using prileno.CommonLib.ExceptionHandler;
using prileno.CommonLib.Helper;

namespace prileno.CommonLib.Provider.Directory
{
    /// <summary>
    /// This is the implementation of the ldap provider.
    /// </summary>
    public class DirProviderOpenLDAP : DirProvider
    {
        internal const string CLASS_organizationalUnit="ORGANIZATIONALUNIT";
        internal const string CLASS_staticGroup="GROUPOFUNIQUENAMES";
        internal const string CLASS_top="TOP";

        private SearchResponse m_searchResult = null;
        private int m_currentSearchResultIndex = 0;
        private SearchResultEntry m_directoryEntry = null;


        #region constructors

        /// <summary>
        /// This constructor can be used when the computer is part of a NT LDAP domain.
        /// It is an anonymous authentication.
        /// It is only for this kind of environment.
        /// The DefaultNamingContext property of the loacal domain is used as ldap_root.
        /// </summary>
        /// <param name="ldapServer">servername/servernameIP</param>
        /// <param name="errorHandler">ErrorHandler pointer</param>
        /// <param name="initData">DirProvInit_Struct object</param>
        public DirProviderOpenLDAP(string ldapServer, ErrorHandler errorHandler, DirProvInit_Struct initData)
        {
            StringCollection ldapServerCollection=new StringCollection();
            ldapServerCollection.Add(ldapServer);
            this.initProvider
            (
                ldapServerCollection
                ,new StringCollection()
                ,false
                ,0                              // timeout
                ,DirAuthType.Integrated           // authType
                ,0
                ,string.Empty                   //ldapRootPath
                ,string.Empty                   //user
                ,new SecureString()             //pwd
                ,errorHandler
                ,string.Empty
                ,string.Empty
                ,string.Empty
                ,null   // dirConfiguration
                ,initData
            );
        }

        /// <summary>
        /// This constructor can be used when the computer is part of a NT LDAP domain.
        /// If an integrated authentication is not possible.
        /// It is only for this kind of environment.
        /// The DefaultNamingContext property of the loacal domain is used as ldap_root.
        /// </summary>
        /// <param name="ldapServer">servername/servernameIP</param>
        /// <param name="ldapUser">userPath/userUPN</param>
        /// <param name="ldapPwd">password</param>
        /// <param name="errorHandler">ErrorHandler pointer</param>
        /// <param name="initData">DirProvInit_Struct object</param>
        public DirProviderOpenLDAP(string ldapServer, string ldapUser, SecureString ldapPwd, ErrorHandler errorHandler, DirProvInit_Struct initData)
        {
            StringCollection ldapServerCollection=new StringCollection();
            ldapServerCollection.Add(ldapServer);

            this.initProvider
            (
                ldapServerCollection
                ,new StringCollection()
                ,false
                ,0                              // timeout
                ,DirAuthType.NamePwd            // authType
                ,0
                ,string.Empty                   //ldapRootPath
                ,ldapUser                       //user
                ,ldapPwd                        //pwd
                ,errorHandler
                ,string.Empty
                ,string.Empty
                ,string.Empty
                ,null   // dirConfiguration
                ,initData
            );
        }

        /// <summary>
        /// This constructor can be used when the computer is part of a NT LDAP domain.
        /// If an integrated authentication is not possible.
        /// It is only for this kind of environment.
        /// The DefaultNamingContext property of the loacal domain is used as ldap_root.
        /// </summary>
        /// <param name="ldapServer">servername/servernameIP</param>
        /// <param name="ldapUser">userPath/userUPN</param>
        /// <param name="ldapPwd">password</param>
        /// <param name="errorHandler">ErrorHandler pointer</param>
        public DirProviderOpenLDAP(string ldapServer, string ldapUser, SecureString ldapPwd, ErrorHandler errorHandler)
        {
            StringCollection ldapServerCollection=new StringCollection();
            ldapServerCollection.Add(ldapServer);

            this.initProvider
            (
                ldapServerCollection
                ,new StringCollection()
                ,false
                ,0                              // timeout
                ,DirAuthType.NamePwd            // authType
                ,0                              // maxPwdAge
                ,string.Empty                   //ldapRootPath
                ,ldapUser                       //user
                ,ldapPwd                        //pwd
                ,errorHandler
                ,string.Empty
                ,string.Empty
                ,string.Empty
                ,null   // dirConfiguration
                ,new DirProvInit_Struct()
            );
        }

        /// <summary>
        /// This constructor is called when the computer is part of a NT LDAP domain.
        /// The DefaultNamingContext property of the loacal domain is used as ldap_root.
        /// </summary>
        /// <param name="ldapServer">StringClollection with servername/servernameIP</param>
        /// <param name="ldapServerFailover">StringClollection with servername/servernameIP</param>
        /// <param name="loadBalanced">
        /// ApplicationCommon.FormMainOptions.DIR_LB_LOAD_BALANCED
        /// ApplicationCommon.FormMainOptions.AMV_DIR_SERVER_LOAD_BALANCED
        /// </param>
        /// <param name="authType">
        /// Anonymous ,Encrypted,Integrated,Read,Sealing,
        /// SecureSocketsLayer,Secure,Signing,
        /// ServerBind,ReadonlyServer
        /// </param>
        /// <param name="maxPwdAge">
        /// ApplicationCommon.FormMainOptions.DIR_MAX_PWD_AGE
        /// ApplicationCommon.FormMainOptions.AMV_DIR_MAX_PWD_AGE
        /// </param>
        /// <param name="ldapRoot">
        /// ApplicationCommon.FormMainOptions.DIR_ROOT_PATH
        /// ApplicationCommon.FormMainOptions.AMV_DIR_ROOT_PATH
        /// </param>
        /// <param name="ldapUser">userPath/userUPN</param>
        /// <param name="ldapPwd">password</param>
        /// <param name="errorHandler">ErrorHandler pointer</param>
        /// <param name="initData">DirProvInit_Struct object</param>
        public DirProviderOpenLDAP(StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, ErrorHandler errorHandler, DirProvInit_Struct initData)
        {
            this.initProvider(ldapServer, ldapServerFailover, loadBalanced, 0, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, errorHandler, string.Empty, string.Empty, string.Empty, null, initData);
        }

        /// <summary>
        /// This constructor is called when the computer is part of a NT LDAP domain.
        /// The DefaultNamingContext property of the loacal domain is used as ldap_root.
        /// </summary>
        /// <param name="ldapServer">StringClollection with servername/servernameIP</param>
        /// <param name="ldapServerFailover">StringClollection with servername/servernameIP</param>
        /// <param name="loadBalanced">
        /// ApplicationCommon.FormMainOptions.DIR_LB_LOAD_BALANCED
        /// ApplicationCommon.FormMainOptions.AMV_DIR_SERVER_LOAD_BALANCED
        /// </param>
        /// <param name="authType">
        /// Anonymous ,Encrypted,Integrated,Read,Sealing,
        /// SecureSocketsLayer,Secure,Signing,
        /// ServerBind,ReadonlyServer
        /// </param>
        /// <param name="maxPwdAge">
        /// ApplicationCommon.FormMainOptions.DIR_MAX_PWD_AGE
        /// ApplicationCommon.FormMainOptions.AMV_DIR_MAX_PWD_AGE
        /// </param>
        /// <param name="ldapRoot">
        /// ApplicationCommon.FormMainOptions.DIR_ROOT_PATH
        /// ApplicationCommon.FormMainOptions.AMV_DIR_ROOT_PATH
        /// </param>
        /// <param name="ldapUser">userPath/userUPN</param>
        /// <param name="ldapPwd">password</param>
        /// <param name="errorHandler">ErrorHandler pointer</param>
        public DirProviderOpenLDAP(StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, ErrorHandler errorHandler)
        {
            this.initProvider(ldapServer, ldapServerFailover, loadBalanced, 0, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, errorHandler, string.Empty, string.Empty, string.Empty, null, new DirProvInit_Struct());
        }

        /// <summary>
        /// This constructor is called when the computer is part of a NT LDAP domain.
        /// The DefaultNamingContext property of the loacal domain is used as ldap_root.
        /// </summary>
        /// <param name="ldapServer">StringClollection with servername/servernameIP</param>
        /// <param name="ldapServerFailover">StringClollection with servername/servernameIP</param>
        /// <param name="loadBalanced">
        /// ApplicationCommon.FormMainOptions.DIR_LB_LOAD_BALANCED
        /// ApplicationCommon.FormMainOptions.AMV_DIR_SERVER_LOAD_BALANCED
        /// </param>
        /// <param name="badServerTimeOut">
        /// ApplicationCommon.FormMainOptions.DIR_BAD_SERVER_TIMEOUT
        /// ApplicationCommon.FormMainOptions.AMV_DIR_BAD_SERVER_TIMEOUT
        /// </param>
        /// <param name="authType">
        /// Anonymous ,Encrypted,Integrated,Read,Sealing,
        /// SecureSocketsLayer,Secure,Signing,
        /// ServerBind,ReadonlyServer
        /// </param>
        /// <param name="maxPwdAge">
        /// ApplicationCommon.FormMainOptions.DIR_MAX_PWD_AGE
        /// ApplicationCommon.FormMainOptions.AMV_DIR_MAX_PWD_AG
        /// </param>
        /// <param name="ldapRoot">
        /// ApplicationCommon.FormMainOptions.DIR_ROOT_PATH
        /// ApplicationCommon.FormMainOptions.AMV_DIR_ROOT_PATH
        /// </param>
        /// <param name="ldapUser">userPath/userUPN</param>
        /// <param name="ldapPwd">password</param>
        /// <param name="errorHandler">ErrorHandler pointer</param>
        /// <param name="displayName">
        /// ApplicationCommon.FormMainOptions.DIR_DISPLAY_NAME
        /// </param>
        /// <param name="netbiosName">
        /// ApplicationCommon.FormMainOptions.DIR_NETBIOS_NAME
        /// </param>
        /// <param name="dirMappingField">
        /// ApplicationCommon.FormMainOptions.DIR_MAPPING_FIELD
        /// ApplicationCommon.FormMainOptions.AMV_DIR_MAPPING_FIELD
        /// </param>
        /// <param name="dirConfiguration">
        /// ApplicationCommon.ClientDirectoryConfiguration
        /// </param>
        /// <param name="initData">DirProvInit_Struct object</param>
        public DirProviderOpenLDAP(StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, int badServerTimeOut, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, ErrorHandler errorHandler, string displayName, string netbiosName, string dirMappingField, XmlNode dirConfiguration, DirProvInit_Struct initData)
        {
            this.initProvider(ldapServer, ldapServerFailover, loadBalanced, badServerTimeOut, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, errorHandler, displayName, netbiosName, dirMappingField, dirConfiguration, initData);
        }

        /// <summary>
        /// This constructor is called when the computer is part of a NT LDAP domain.
        /// The DefaultNamingContext property of the loacal domain is used as ldap_root.
        /// </summary>
        /// <param name="ldapServer">StringClollection with servername/servernameIP</param>
        /// <param name="ldapServerFailover">StringClollection with servername/servernameIP</param>
        /// <param name="loadBalanced">
        /// ApplicationCommon.FormMainOptions.DIR_LB_LOAD_BALANCED
        /// ApplicationCommon.FormMainOptions.AMV_DIR_SERVER_LOAD_BALANCED
        /// </param>
        /// <param name="badServerTimeOut">
        /// ApplicationCommon.FormMainOptions.DIR_BAD_SERVER_TIMEOUT
        /// ApplicationCommon.FormMainOptions.AMV_DIR_BAD_SERVER_TIMEOUT
        /// </param>
        /// <param name="authType">
        /// Anonymous ,Encrypted,Integrated,Read,Sealing,
        /// SecureSocketsLayer,Secure,Signing,
        /// ServerBind,ReadonlyServer
        /// </param>
        /// <param name="maxPwdAge">
        /// ApplicationCommon.FormMainOptions.DIR_MAX_PWD_AGE
        /// ApplicationCommon.FormMainOptions.AMV_DIR_MAX_PWD_AG
        /// </param>
        /// <param name="ldapRoot">
        /// ApplicationCommon.FormMainOptions.DIR_ROOT_PATH
        /// ApplicationCommon.FormMainOptions.AMV_DIR_ROOT_PATH
        /// </param>
        /// <param name="ldapUser">userPath/userUPN</param>
        /// <param name="ldapPwd">password</param>
        /// <param name="errorHandler">ErrorHandler pointer</param>
        /// <param name="displayName">
        /// ApplicationCommon.FormMainOptions.DIR_DISPLAY_NAME
        /// </param>
        /// <param name="netbiosName">
        /// ApplicationCommon.FormMainOptions.DIR_NETBIOS_NAME
        /// </param>
        /// <param name="dirMappingField">
        /// ApplicationCommon.FormMainOptions.DIR_MAPPING_FIELD
        /// ApplicationCommon.FormMainOptions.AMV_DIR_MAPPING_FIELD
        /// </param>
        /// <param name="dirConfiguration">
        /// ApplicationCommon.ClientDirectoryConfiguration
        /// </param>
        public DirProviderOpenLDAP(StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, int badServerTimeOut, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, ErrorHandler errorHandler, string displayName, string netbiosName, string dirMappingField, XmlNode dirConfiguration)
        {
            this.initProvider(ldapServer, ldapServerFailover, loadBalanced, badServerTimeOut, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, errorHandler, displayName, netbiosName, dirMappingField, dirConfiguration, new DirProvInit_Struct());
        }
        #endregion

        /// <summary>
        /// method which build the provider class
        /// </summary>
        /// <param name="ldapServer">StringClollection with servername/servernameIP</param>
        /// <param name="ldapServerFailover">StringClollection with servername/servernameIP</param>
        /// <param name="loadBalanced">
        /// ApplicationCommon.FormMainOptions.DIR_LB_LOAD_BALANCED
        /// ApplicationCommon.FormMainOptions.AMV_DIR_SERVER_LOAD_BALANCED
        /// </param>
        /// <param name="badServerTimeOut">
        /// ApplicationCommon.FormMainOptions.DIR_BAD_SERVER_TIMEOUT
        /// ApplicationCommon.FormMainOptions.AMV_DIR_BAD_SERVER_TIMEOUT
        /// </param>
        /// <param name="authType">
        /// Anonymous ,Encrypted,Integrated,Read,Sealing,
        /// SecureSocketsLayer,Secure,Signing,
        /// ServerBind,ReadonlyServer
        /// </param>
        /// <param name="maxPwdAge">
        /// ApplicationCommon.FormMainOptions.DIR_MAX_PWD_AGE
        /// ApplicationCommon.FormMainOptions.AMV_DIR_MAX_PWD_AG
        /// </param>
        /// <param name="ldapRoot">
        /// ApplicationCommon.FormMainOptions.DIR_ROOT_PATH
        /// ApplicationCommon.FormMainOptions.AMV_DIR_ROOT_PATH
        /// </param>
        /// <param name="ldapUser">userPath/userUPN</param>
        /// <param name="ldapPwd">password</param>
        /// <param name="errorHandler">ErrorHandler pointer</param>
        /// <param name="displayName">
        /// ApplicationCommon.FormMainOptions.DIR_DISPLAY_NAME
        /// </param>
        /// <param name="netbiosName">
        /// ApplicationCommon.FormMainOptions.DIR_NETBIOS_NAME
        /// </param>
        /// <param name="dirMappingField">
        /// ApplicationCommon.FormMainOptions.DIR_MAPPING_FIELD
        /// ApplicationCommon.FormMainOptions.AMV_DIR_MAPPING_FIELD
        /// </param>
        /// <param name="dirConfiguration">
        /// ApplicationCommon.ClientDirectoryConfiguration
        /// </param>
        /// <param name="initData">DirProvInit_Struct object</param>
        private void initProvider(StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, int badServerTimeOut, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, ErrorHandler errorHandler, string displayName, string netbiosName, string dirMappingField, XmlNode dirConfiguration, DirProvInit_Struct initData)
        {
            this.m_errorHandler=errorHandler;
            this.m_DirMappingField=dirMappingField;

            if (initData.initialized)
            {
                this.m_dirConfiguration=initData._14_dirConfiguration;
            }
            else
            {
                this.m_dirConfiguration=dirConfiguration;
            }

            try
            {
                this.m_mainGlobalDir=new GlobalDirEntryOpenLDAP
                (
                    ldapRoot
                    ,authType
                    ,ldapUser
                    ,ldapPwd
                    ,ldapServer
                    ,ldapServerFailover
                    ,loadBalanced
                    ,badServerTimeOut
                    ,maxPwdAge
                    ,displayName
                    ,netbiosName
                    ,initData
                );

                this.m_currentGlobalDir=this.m_mainGlobalDir;
            }
            catch(Exception ex)
            {
                if (ex.GetType()!=typeof(ThreadAbortException))
                {
                    this.m_errorHandler.ThrowException(CustomExceptionType.Error,ex,"Error inizialize Directory", string.Empty);
                }
            }
        }

        #region properties
        /// <summary>
        /// gets the current Time of the Ldap domain of the computer which is in UTC format 
        /// </summary>
        public override DateTime CurrentADTimeUTC
        {
            get
            {
                return this.m_currentGlobalDir.CurrentADTimeUTC;
            }
        }


        /// <summary>
        /// the path to the root of the ldap tree
        /// </summary>
        public override string DirRoot
        {
            get
            {
                return this.m_currentGlobalDir.DirRootPath;
            }
        }
        /// <summary>
        /// gets a boolean value, which represents if this provider uses the global catalog
        /// </summary>
        public override bool UseGlobalCatalog
        {
            get
            {
                return false;
            }
        }
        public override ArrayList DomainList
        {
            get
            {
                ArrayList globalDirEntries = new ArrayList();
                globalDirEntries.Add(this.m_mainGlobalDir);
                return globalDirEntries;
            }
        }
        public override GlobalDirEntry MainDomain
        {
            get
            {
                return this.m_mainGlobalDir;
            }
        }
        #endregion

        #region searchproperties
        #region methods
        /// <summary>
        /// Sets the search object of the provider
        /// </summary>
        /// <param name="filter">The advanced ldap filter, which should be applied (for example "(|(&amp;(objectClass=user)(sAMAccountType=805306368))(&amp;(objectClass=user)(sAMAccountType=805306368)))</param>
        /// <param name="searchBase">path of the parent. For a search with the whole Tree, use an empty string</param>
        /// <param name="searchType">
        ///     This property set the scope of the search.
        ///     the SearchScope has three enums
        ///         Subtree     = 0,
        ///         OneLevel    = 1,
        ///         Base        = 2,
        /// </param>
        /// <param name="propToLoad">Properties to get. Pass empty string array or "null", to get all props.</param>
        /// <param name="findAll">true = get all entries, false = get only one !!! </param>
        /// <returns>Number of found entries.</returns>
        /// <remarks>
        ///     Getting subObjects from the CPL: executeFilter(string, DirectoryEntry[], out IntPtr, out DirectorySearcher); 
        ///     Getting subObjects from the AMV: Property ChildEntries or DirectoryEntry[] getChildEntries(string basePath, string filter, DirectorySearcher searcher);
        /// </remarks>
        public override int SearchDirObject(string filter, string searchBase, DirSearchType searchType, string[] propToLoad, bool findAll)
        {
            string LDAPAddress=searchBase;
            if (LDAPAddress.Length==0)
            {
                LDAPAddress=this.MainDomain.DirRootPath;
            }
            if (!connectToADObject(this.MainDomain as GlobalDirEntryOpenLDAP))
            {
                throw new ApplicationException(DirProvider.connectToADExceptionBuilder(this.MainDomain));
            }
            this.m_searchResult=(this.MainDomain as GlobalDirEntryOpenLDAP).m_connect.SendRequest(new SearchRequest(LDAPAddress,filter,(System.DirectoryServices.Protocols.SearchScope)searchType,propToLoad)) as SearchResponse;
            this.m_currentSearchResultIndex=1;
            if (this.m_searchResult.Entries.Count>0)
            {
                return this.m_searchResult.Entries.Count;
            }

            return 0;
        }

        /// <summary>
        ///  Sets searchproperty CurrentIndex to the next record
        /// </summary>
        /// <returns>true if success</returns>
        public override bool SetNextSearchObject()
        {
            if (this.m_searchResult!=null && this.m_searchResult.Entries.Count>1 && this.m_currentSearchResultIndex<this.m_searchResult.Entries.Count)
            {
                this.m_currentSearchResultIndex++;
                return true;
            }

            return false;
        }

        /// <summary>
        /// Gets the Dir path of the searh object.
        /// </summary>
        /// <returns>DirectoryPath (distiguished name) of the search object.</returns>
        public override string GetDirPathForSearchObject()
        {
            if (this.m_searchResult!=null)
            {
                return DirProvider.ConvertDirPathSpezialCharacters(this.m_searchResult.Entries[this.m_currentSearchResultIndex-1].DistinguishedName);
            }

            return null;
        }

        /// <summary>
        /// Gibt die Zeichenfolge zurück, die von der angegebenen Eigenschaft gebunden wird.
        /// </summary>
        /// <param name="propName">Name der Eigenschaft.</param>
        /// <returns>Die Zeichenfolge.</returns>
        public override string GetStringForSearchObject(string propName)
        {
            if (this.m_searchResult!=null && this.m_searchResult.Entries[this.m_currentSearchResultIndex-1].Attributes.Contains(propName))
            {
                return GetAttributeAsString(this.m_searchResult.Entries[this.m_currentSearchResultIndex-1].Attributes[propName][0]);
            }

            return string.Empty;
        }

        /// <summary>
        /// Gibt eine ganze Zahl zurück, die von der angegebenen Eigenschaft gebunden wird.
        /// </summary>
        /// <param name="propName">Name der Eigenschaft.</param>
        /// <returns>Ganzzahl.</returns>
        public override int GetInt32ForSearchObject(string propName)
        {
            if (this.m_searchResult!=null && this.m_searchResult.Entries[this.m_currentSearchResultIndex-1].Attributes.Contains(propName))
            {
                return Convert.ToInt32(this.m_searchResult.Entries[this.m_currentSearchResultIndex-1].Attributes[propName][0]);
            }

            return 0;
        }

        /// <summary>
        /// Gibt ein Byte-Array zurück, das von der angegebenen Eigenschaft gebunden wird.
        /// </summary>
        /// <param name="propName">Name der Eigenschaft.</param>
        /// <returns>Byte-Array.</returns>
        public override byte[] GetByteArrayForSearchObject(string propName)
        {
            if (this.m_searchResult!=null && this.m_searchResult.Entries[this.m_currentSearchResultIndex-1].Attributes.Contains(propName))
            {
                if (this.m_searchResult.Entries[this.m_currentSearchResultIndex-1].Attributes[propName][0] is byte[])
                {
                    return (byte[])this.m_searchResult.Entries[this.m_currentSearchResultIndex-1].Attributes[propName][0];
                }
            }

            return null;
        }

        /// <summary>
        /// Gets the Sid (Security identifier) of the current user object.
        /// </summary>
        /// <returns>SID as string.</returns>
        public override string GetSidStringForObject(string propName)
        {
            throw new NotImplementedException("GetSidStringForObject");
        }

        /// <summary>
        /// Gets the Guid (uniqueidentifier) of the current search entry object.
        /// </summary>
        /// <returns>Guid of the current search entry object.</returns>
        public override System.Guid GetUniqueIdentifierForSearchObject()
        {
            throw new NotImplementedException("GetUniqueIdentifierForSearchObject");
        }

        /// <summary>
        /// Gets the Sid (Security identifier) of the current user object.
        /// </summary>
        /// <returns>SID as string.</returns>
        public override string GetSidStringForSearchObject(string propName)
        {
            throw new NotImplementedException("GetSidStringForSearchObject");
        }

        /// <summary>
        /// Gets the primary group of the current search entry object.
        /// </summary>
        /// <returns>Primary group of the current search entry object as string.</returns>
        public override string GetPrimaryGroupForSearchObject()
        {
            throw new NotImplementedException("GetPrimaryGroupForSearchObject");
        }

        public override System.DirectoryServices.SearchResult GetCurrentResultForSearchObject()
        {
            throw new NotImplementedException("GetCurrentResultForSearchObject");
        }

        #endregion
        #endregion

        #region objectproperties
        #region methods
        /// <summary>
        /// die Property führt zum Verzeichnisbaumobjekt, an dem die Operation ausgeführt wird.
        /// </summary>
        /// <returns>dirPath</returns>
        public override string GetDirPathForObject()
        {
            if (this.m_directoryEntry!=null)
            {
                return this.m_directoryEntry.DistinguishedName;
            }

            return string.Empty;
        }

        /// <summary>
        /// Gibt die Zeichenfolge zurück, die von der angegebenen Eigenschaht gebunden wird.
        /// </summary>
        /// <param name="propName">Name der Eigenschaft.</param>
        /// <returns>Die Zeichenfolge.</returns>
        public override StringCollection GetStringCollectionForSearchObject(string propName)
        {
            if (this.m_searchResult!=null && this.m_searchResult.Entries[this.m_currentSearchResultIndex-1].Attributes.Contains(propName))
            {
                return GetAttributeAsStringColl(this.m_searchResult.Entries[this.m_currentSearchResultIndex-1].Attributes[propName]);
            }

            return new StringCollection();
        }

        /// <summary>
        /// Gibt an, wie viele Werte eine angegebene Eigenschaft für das Verzeichnisbaumobjekt enthält, an dem die Operation ausgeführt wird.
        /// </summary>
        /// <param name="propName">Name der Eigenschaft.</param>
        /// <returns>Anzahl der Werte für die Eigenschaft.</returns>
        public override int GetPropertyCountForSearchObject(string propName)
        {
            SearchResultEntry currentSearchObject=this.m_searchResult.Entries[this.m_currentSearchResultIndex-1];

            if (currentSearchObject.Attributes.Contains(propName))
            {
                return currentSearchObject.Attributes[propName].Count;
            }
            else
            {
                return 0;
            }
        }

        /// <summary>
        /// Sets the current object on a given path, on the global catalog of the provider level.
        /// all future actions and the getting of current properties is handled on this object
        /// </summary>
        /// <param name="dirPath">path to the required object must contain the connectedToDomain parameter</param>
        /// <returns>
        ///     true: on success
        ///     false: if the object was not found
        /// </returns>
        public override bool SetDirObject(string dirPath)
        {
            SearchResponse searchResult=(this.MainDomain as GlobalDirEntryOpenLDAP).m_connect.SendRequest(new SearchRequest(this.m_mainGlobalDir.DirRootPath,string.Format("(&(objectClass=*)(DistinguishedName={0}))",EscapeLdapFilterValue(dirPath)),System.DirectoryServices.Protocols.SearchScope.Subtree,null)) as SearchResponse;
            if (searchResult.Entries.Count>0)
            {
                this.m_directoryEntry=searchResult.Entries[0];
                return true;
            }

            this.m_directoryEntry=null;
            return false;
        }

        /// <summary>
        /// Sucht das Dir-Objekt im angegebenen Dir-Server und setzt es als aktuelles Objekt
        /// </summary>
        /// <param name="objectGuid">Guid des zu lesenden Objekts.</param>
        /// <param name="forDirObject">Der Dir-Server, in welchem man sucht.</param>
        /// <returns>true: if the object was found</returns>
        public override bool SetDirObject(Guid objectGuid, GlobalDirEntry forDirObject)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Sucht das Dir-Objekt im angegebenen Dir-Server und setzt es als aktuelles Objekt
        /// </summary>
        /// <param name="objectSid">Der gesuchten Objekts-Sid.</param>
        /// <returns>true: if the object was found</returns>
        public override bool SetDirObject(SecurityIdentifier objectSid)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Gibt die Zeichenfolge zurück, die von der angegebenen Eigenschaft gebunden wird.
        /// </summary>
        /// <param name="propName">Name der Eigenschaft.</param>
        /// <returns>Die Zeichenfolge.</returns>
        public override string GetStringForObject(string propName)
        {
            if (this.m_directoryEntry!=null && this.m_directoryEntry.Attributes.Contains(propName))
            {
                return GetAttributeAsString(this.m_directoryEntry.Attributes[propName][0]);
            }

            return string.Empty;
        }

        /// <summary>
        /// Gibt ein Byte-Array zurück, das von der angegebenen Eigenschaft gebunden wird.
        /// </summary>
        /// <param name="propName">Name der Eigenschaft.</param>
        /// <returns>Byte-Array.</returns>
        public override byte[] GetByteArrayForObject(string propName)
        {
            if (this.m_directoryEntry!=null && this.m_directoryEntry.Attributes.Contains(propName))
            {
                if (this.m_directoryEntry.Attributes[propName][0] is byte[])
                {
                    return (byte[])this.m_directoryEntry.Attributes[propName][0];
                }
            }

            return null;
        }

        /// <summary>
        /// Gibt die Zeichenfolge zurück, die von der angegebenen Eigenschaft gebunden wird.
        /// </summary>
        /// <param name="propName">Name der Eigenschaft.</param>
        /// <returns>Die Zeichenfolge.</returns>
        public override StringCollection GetStringCollectionForObject(string propName)
        {
            if (this.m_directoryEntry!=null && this.m_directoryEntry.Attributes.Contains(propName))
            {
                return GetAttributeAsStringColl(this.m_directoryEntry.Attributes[propName]);
            }

            return new StringCollection(); ;
        }

        /// <summary>
        /// Gibt die primäre Gruppe des aktuellen Directory-Objektes zurück.
        /// </summary>
        /// <returns>Primärer Gruppenname.</returns>
        public override string GetPrimaryGroupForObject()
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// creats an Hashtable of this DirTreeObject with all the child cbjects as value
        /// the key is the suitable value of the MappingField attribute
        /// </summary>
        /// <param name="objectPath">path of the object whose children are returned</param>
        /// <returns>Hashtable containing all child objects of this DirTreeObject as a MultipleEntryContainer with expectedValue null </returns>
        public override Hashtable GetChildObjectsAsHashtable(string objectPath)
        {
            throw new NotImplementedException();
        }


        /// <summary>
        /// gets the path of the child with a given guid
        /// </summary>
        /// <param name="objectPath">path of the orgaization Unit where to search the child</param>
        /// <param name="guid">guid of the searched child</param>
        /// <returns>path of the child if available, otherwise null</returns>
        public override string GetChildPath(string objectPath, Guid guid)
        {
            throw new NotImplementedException();
        }


        /// <summary>
        /// getting the number of children
        /// </summary>
        /// <param name="userPath">path of the AD-Object with children, but only an ou, because a user never has other users as children</param>
        /// <returns>number of children</returns>
        public override int GetNumberOfChildren(string userPath)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Gibt an, wie viele Werte eine angegebene Eigenschaft für das Verzeichnisbaumobjekt enthält, am dem die Operation ausgeführt wird.
        /// </summary>
        /// <param name="propName">Name der Eigenschaft.</param>
        /// <returns>Anzahl der Werte für die Eigenschaft.</returns>
        public override int GetPropertyCountForObject(string propName)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Liest eine angegebene Eigenschaft aus dem aktuellen Verzeichnisbaumobjekt.
        /// </summary>
        /// <param name="propName">Name der Eigenschaft.</param>
        /// <returns>Eigenschaftswert.></returns>
        public override int GetInt32ForObject(string propName)
        {
            if (this.m_directoryEntry!=null && this.m_directoryEntry.Attributes.Contains(propName))
            {
                return Convert.ToInt32(this.m_directoryEntry.Attributes[propName][0]);
            }

            return 0;
        }

        /// <summary>
        /// Gives the extracted guid of the suitable property
        /// </summary>
        public override Guid GetUniqueIdentifierForObject()
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Bindet den Wert der angegebenen Eigenschaft an die angegebene Zeichenfolge.
        /// </summary>
        /// <param name="propName">Name der Eigenschaft.</param>
        /// <param name="propValue">Neuer Eigenschaftswert im Format der Zeichenfolge.</param>
        public override void SetStringPropertyForObject(string propName, string propValue)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Gets the DirectoryEntry object of the suitable object
        /// This is for operation which are not provided through the provider.
        /// </summary>
        /// <returns>Current Directory entry</returns>
        public override DirectoryEntry GetDirEntryForOject()
        {
            throw new NotImplementedException();
        }
        #endregion

        #region qa
        /// <summary>
        /// Convert account from locked to unlocked for logged on user.
        /// </summary>
        public override void UnlockUserAccount()
        {
            throw new NotImplementedException();
        }
        #endregion
        #endregion


        #region saveChanges
        /// <summary>
        /// commits all properties which are changed since the last commit.
        /// </summary>
        public override void CommitChangesForObject()
        {
            throw new NotImplementedException();
        }
        #endregion

        #region passwordManagement
        public override bool ChangePassword(string user, SecureString oldPwd, SecureString newPwd, out PwdChangeResult errCode, out string errMessage)
        {
            if (oldPwd!=null)
            {
                oldPwd.Clear(); oldPwd.Dispose();
            }
            if (newPwd!=null)
            {
                newPwd.Clear(); newPwd.Dispose();
            }

            throw new NotImplementedException();
        }

        public override bool SetPassword(string user, SecureString newPwd, out PwdChangeResult errCode, out string errMessage)
        {
            if (newPwd!=null)
            {
                newPwd.Clear(); newPwd.Dispose();
            }

            throw new NotImplementedException();
        }

        public override void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out long pwdLastSet, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd)
        {
            throw new NotImplementedException();
        }

        public override void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out long pwdLastSet, out int badPwdCount, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd)
        {
            throw new NotImplementedException();
        }

        public override void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out long pwdLastSet, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd, bool cannotChangePwdCheck)
        {
            throw new NotImplementedException();
        }

        public override void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out long pwdLastSet, out int badPwdCount, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd, bool cannotChangePwdCheck)
        {
            throw new NotImplementedException();
        }

        public override void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out long pwdLastSet, out int badPwdCount, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out DateTime accountExpiresUTC, out bool cannotChangePwd, bool cannotChangePwdCheck)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Setzt die folgenden Eigenschften und Werte:
        /// - maxPwdAge in days
        /// - pwdLastSet as dateTime.toFile
        /// - passwordNeverExpires=true/false
        /// - pwdNextLoginMustChange=true/false
        /// - accountDisabled=true/false
        /// - accountLockedOut=true/false
        /// - accountExpired=true/false
        /// </summary>
        /// <param name="maxPwdAge">MaxPwdAge in days.
        /// - FormMainOptions.DIR_MAX_PWD_AGE
        /// - ApplicationCommon.FormMainOptions.AMV_DIR_MAX_PWD_AGE
        /// </param>
        /// <param name="pwdLastSet"></param>
        /// <param name="pwdNeverExpires"></param>
        /// <param name="mustSetNextLogon"></param>
        /// <param name="accountDisabled"></param>
        /// <param name="accountLockedOut"></param>
        /// <param name="accountExpired"></param>
        /// <param name="cannotChangePwd"></param>
        public override void GetObjectUserAccountInfo(out int maxPwdAge, out long pwdLastSet, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd)
        {
            throw new NotImplementedException();
        }

        public override void GetObjectUserAccountInfo(out int maxPwdAge, out long pwdLastSet, out int badPwdCount, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd)
        {
            throw new NotImplementedException();
        }

        public override void GetObjectUserAccountInfo(out int maxPwdAge, out long pwdLastSet, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd, bool cannotChangePwdCheck)
        {
            throw new NotImplementedException();
        }

        public override void GetObjectUserAccountInfo(out int maxPwdAge, out long pwdLastSet, out int badPwdCount, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd, bool cannotChangePwdCheck)
        {
            throw new NotImplementedException();
        }

        public override void GetObjectUserAccountInfo(out int maxPwdAge, out long pwdLastSet, out int badPwdCount, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out DateTime accountExpiresUTC, out bool cannotChangePwd, bool cannotChangePwdCheck)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Force user to change password at next logon.
        /// </summary>
        /// <param name="userDirPath">userdir-path</param>
        public override void UserMustChangePasswordAtNextLogin(string userDirPath)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Convert account from active account to disabled account.
        /// </summary>
        /// <param name="userDirPath">user-dir-path</param>
        public override void DisableUserAccount(string userDirPath)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Convert account from disabled account to active account.
        /// </summary>
        /// <param name="userDirPath">user-dir-path</param>
        public override void EnableUserAccount(string userDirPath)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Has the same function als the GetUserAccountInfo() method for the object, on which the method
        /// SetADObject point.
        /// </summary>
        /// <param name="pwdNeverExpires"></param>
        /// <param name="accountDisabled"></param>
        /// <param name="accountLockedOut"></param>
        public override void GetSearchObjectAccountInfo(out bool pwdNeverExpires, out bool accountDisabled, out bool accountLockedOut)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// check given credentials with this provider by opening a ldap connection and making a bind to the server
        /// </summary>
        /// <param name="userDirPath">the dir path of the object to check</param>
        /// <param name="username">the username</param>
        /// <param name="password">the password</param>
        /// <returns>true - if a connect could be established, false - if any exception occured</returns>
        public override bool LogonTestForUser(string userDirPath, string username, SecureString password)
        {
            try
            {
                DirAuthType authType=this.MainDomain.DirAuthType;

                if (authType==DirAuthType.Anonymous || authType==DirAuthType.Integrated)
                {
                    authType=DirAuthType.NamePwd;
                }

                GlobalDirEntryOpenLDAP gde=new GlobalDirEntryOpenLDAP
                (
                    this.DirRoot
                    ,authType
                    ,userDirPath//username
                    ,password
                    ,this.MainDomain.DirServerCollection
                    ,this.MainDomain.DirServerFailoverCollection
                    ,this.MainDomain.LoadBalanced
                    ,this.MainDomain.BadServerTimeOut
                    ,int.MaxValue
                    ,string.Empty
                    ,string.Empty
                );

                return connectToADObject(gde, true);
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// check credentials by ldap connection
        /// </summary>
        /// <param name="userDirPath"></param>
        /// <param name="username"></param>
        /// <param name="password"></param>
        /// <returns></returns>
        public override bool ValidateCredentialsForUser(string userDirPath, string username, SecureString password)
        {
            throw new NotImplementedException();
        }
        #endregion

        #region TransactionHandling
        public override bool DeleteCurrentObject()
        {
            throw new NotImplementedException();
        }

        public override bool CreateNewOrganizationUnit(string name)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// this method moves the current object to a new location
        /// </summary>
        /// <param name="newPath">the new path to move to</param>
        /// <returns>true - on success, false - if any exception occurs</returns>
        public override bool MoveCurrentDirectoryObject(string newPath)
        {
            throw new NotImplementedException();
        }
        #endregion

        public override bool closeProvider()
        {
            try
            {
                if ((this.m_mainGlobalDir as GlobalDirEntryOpenLDAP).m_connect != null)
                {
                    (this.m_mainGlobalDir as GlobalDirEntryOpenLDAP).m_connect.Dispose();
                }

                return true;
            }
            catch(Exception ex)
            {
                this.m_errorHandler.ThrowException(CustomExceptionType.Warning,ex,"Exception occured on closing the Ldap Provider","Method: closeProvider()");
                return false;
            }
        }

        #region privates
        /// <summary>
        /// This method opens an authenticated ldap connection.
        /// </summary>
        /// <param name="gdEntry">GlobalDirEntryOpenLDAP object witch contains all neccessary data for a connection</param>
        /// <returns>
        /// true: ask the object, which status this entry has, to receive more detailed data about the status
        /// false: couldn't established a connection - for detailed information ask the statusbox, which message was written
        /// </returns>
        internal static bool connectToADObject(GlobalDirEntryOpenLDAP gdEntry)
        {
            return connectToADObject(gdEntry, false); 
        }


        /// <summary>
        /// This method opens an authenticated ldap connection.
        /// </summary>
        /// <param name="gdEntry">GlobalDirEntryOpenLDAP object witch contains all neccessary data for a connection</param>
        /// <returns>
        /// true: ask the object, which status this entry has, to receive more detailed data about the status
        /// false: couldn't established a connection - for detailed information ask the statusbox, which message was written
        /// </returns>
        internal static bool connectToADObject(GlobalDirEntryOpenLDAP gdEntry, bool userCheck)
        {
            bool continueOnFalse=true;
            do
            {
                try
                {
                    switch (gdEntry.DirAuthType)
                    {
                        case DirAuthType.NamePwd:
                        {
                            gdEntry.m_connect = new LdapConnection(new LdapDirectoryIdentifier(gdEntry.CurrentServer),
                                                                    new NetworkCredential(gdEntry.DirUser, SecureStringConvert.SecureStrToString(gdEntry.DirPassword)),
                                                                    AuthType.Basic);
                            gdEntry.m_connect.Bind();
                            break;
                        }
                        case DirAuthType.NamePwdSSL:
                        {
                            gdEntry.m_connect = new LdapConnection(new LdapDirectoryIdentifier(gdEntry.CurrentServer),
                                                                    new NetworkCredential(gdEntry.DirUser, SecureStringConvert.SecureStrToString(gdEntry.DirPassword)),
                                                                    AuthType.Basic);
                            gdEntry.m_connect.SessionOptions.VerifyServerCertificate = new VerifyServerCertificateCallback(ServerCertificateRoutine);
                            gdEntry.m_connect.SessionOptions.SecureSocketLayer=true;
                            gdEntry.m_connect.Bind();
                            break;
                        }
                        case DirAuthType.Integrated:
                        {
                            gdEntry.m_connect = new LdapConnection(new LdapDirectoryIdentifier(gdEntry.CurrentServer),
                                                                    CredentialCache.DefaultNetworkCredentials,
                                                                    AuthType.Basic);
                            gdEntry.m_connect.Bind();
                            break;
                        }
                        default:
                        {
                            gdEntry.m_connect = new LdapConnection(gdEntry.CurrentServer);
                            gdEntry.m_connect.Bind();
                            break;
                        }
                    }
                    return true;
                }
                catch (LdapException le)
                {
                    if (!gdEntry.SetNextBadServer(le))
                    {
                        continueOnFalse = false;
                    }
                }
                catch (Exception ex)
                {
                    if (!gdEntry.SetNextBadServer(ex))
                    {
                        continueOnFalse = false;
                    }
                }
            }
            while (continueOnFalse);

            return false;
        }

        private static bool ServerCertificateRoutine(LdapConnection connection, X509Certificate cert)
        {
            if (cert==null)
            {
                return false;
            }

            X509Chain chain=new X509Chain();
            return chain.Build(new X509Certificate2(cert));
        }

        private static string EscapeLdapFilterValue(string value)
        {
            if (string.IsNullOrEmpty(value))
            {
                return string.Empty;
            }

            StringBuilder escaped=new StringBuilder(value.Length);
            foreach (char c in value)
            {
                switch (c)
                {
                    case '\\':
                        escaped.Append("\\5c");
                        break;
                    case '*':
                        escaped.Append("\\2a");
                        break;
                    case '(':
                        escaped.Append("\\28");
                        break;
                    case ')':
                        escaped.Append("\\29");
                        break;
                    case '\0':
                        escaped.Append("\\00");
                        break;
                    default:
                        escaped.Append(c);
                        break;
                }
            }

            return escaped.ToString();
        }

        private static string GetAttributeAsString(Object attr)
        {
            if (attr is string)
            {
                return attr.ToString();
            }
            else if (attr is byte[])
            {
                return new string(UTF8Encoding.UTF8.GetChars((byte[])attr));
            }

            return string.Format("Unexpected type for attribute value:{0}", attr.GetType().Name);
        }

        private static StringCollection GetAttributeAsStringColl(DirectoryAttribute attr)
        {
            StringCollection strColl = new StringCollection();

            foreach (Object attr1 in attr)
            {
                if (attr1 is string)
                {
                    strColl.Add(attr1.ToString());
                }
                else if (attr1 is byte[])
                {
                    strColl.Add(new string(UTF8Encoding.UTF8.GetChars((byte[])attr1)));
                }
                else
                {
                    strColl.Add(string.Format("Unexpected type for attribute value:{0}", attr1.GetType().Name));
                }
            }

            return strColl;
        }
        #endregion
    }
}
