/*
 * Reads and changes Active Directory objects over LDAP and the global catalog, using
 * System.DirectoryServices, native ADSI user objects and, for credential checks, an LdapConnection
 * bind. Every constructor funnels into initProvider, which builds the main GlobalDirEntryLDAP; an
 * optional list of further domain entries turns on per-domain routing by path or SID. Two stateful
 * cursors are shared by the members: search results, filled by SearchDirObject, stepped by
 * SetNextSearchObject and read by the ...ForSearchObject members; and a current object, set by
 * SetDirObject and read or written by the ...ForObject members until CommitChangesForObject. All
 * binds go through the static connectToADObject, which retries across servers via
 * SetNextBadServer. The instance wrappers around it pick the domain, store it in
 * m_currentGlobalDir, throw on failure and report bad servers as warnings.
 */
using System;
using System.Security.Principal;
using System.Collections.Specialized;
using System.Xml;
using System.Collections;
using System.DirectoryServices;
using System.Runtime.InteropServices;
using System.Threading;
using System.DirectoryServices.Protocols;
using System.Net;
using System.Security;

using prileno.CommonLib.ExceptionHandler;
using prileno.CommonLib.Helper;

namespace prileno.CommonLib.Provider.Directory
{
	public class DirProviderLDAP : DirProvider
	{
		//useraccountcontrol flags
		public const int ADS_UF_ACCOUNTDISABLE = 0x00002;
		/// <summary>
		/// Bit masks for userAccountControl; a flag counts as set when the bitwise AND with the
		/// attribute value is greater than zero.
		/// </summary>
		public const int ADS_UF_LOCKOUT = 0x00010;
		private const int ADS_UF_DONT_EXPIRE_PASSWD = 0x10000;
		private const int ADS_UF_PASSWD_CANT_CHANGE = 0x000040;

		//used for ACE Check
		private const int ADS_ACETYPE_ACCESS_DENIED_OBJECT = 0x00000006;
		/// <summary>
		/// Compared with each ACE's ObjectType after ToUpper, so the match ignores case as long as
		/// this constant stays in upper case with braces.
		/// </summary>
		private const string CHANGE_PASSWORD_GUID = "{AB721A53-1E2F-11D0-9819-00AA0040529B}";

		/// <summary>
		/// Equals long.MaxValue; an accountExpires of this value, like one of zero, is treated as
		/// having no expiry date.
		/// </summary>
		private const long ACCOUNT_NEVER_EXPIRE_TIME = 9223372036854775807;

		//ChangePassword-Errors
		private const int COM_HRESULT_PWDCHANGE_PWDPOLICY_NOT_OK = unchecked((int)0x800708C5);
		/// <summary>
		/// HRESULTs compared with COMException.ErrorCode; the unchecked cast keeps the negative int
		/// bit pattern that ErrorCode reports.
		/// </summary>
		private const int COM_HRESULT_PWDCHANGE_NETWORK_PWD_NOT_OK = unchecked((int)0x80070056);
		private const int COM_HRESULT_LOGON_UNKNOWN_USER_OR_BAD_PWD = unchecked((int)0x8007052E);

		//LDAP-Errors
		private const int LDAP_ERROR_LOGON_FAILURE = 0x31;

		//prefixes
		internal const string PREFIX_LDAP = "LDAP://";
		internal const string PREFIX_WINNT = "WinNT://";
		internal const string PREFIX_GC = "GC://";

		//misc
		internal const string DOMAIN_DELIMITER = "DC=";
		internal const string ROOTDSE = "rootDSE";

		/// <summary>
		/// Current object set by SetDirObject; the ...ForObject readers and writers,
		/// DeleteCurrentObject, CreateNewOrganizationUnit, MoveCurrentDirectoryObject and
		/// UnlockUserAccount all act on it.
		/// </summary>
		private DirectoryEntry m_directoryEntry;
		/// <summary>
		/// Search cursor state: after FindAll the collection lives here and
		/// m_currentSearchResultIndex is a 1-based position into it; after FindOne only
		/// m_objSearchResultOne is set. SearchDirObject leaves at most one of the two non-null, and
		/// readers try the collection first.
		/// </summary>
		private SearchResultCollection m_objSearchResult;
		private SearchResult m_objSearchResultOne;
		private int m_currentSearchResultIndex;
		/// <summary>
		/// Applied as both SizeLimit and PageSize only when it lies between 1 and 999; any other
		/// value means no size limit with pages of 1000.
		/// </summary>
		private int m_NewSizeLimit;
		/// <summary>
		/// Set only when a global domain list is passed in; it makes findCorrectDomainForPath and
		/// findCorrectDomainForSid search that list instead of returning the main domain.
		/// </summary>
		private bool m_useGlobalCatalog;
		private ArrayList m_globalDirList;
		

		#region Class constructors

		/// <summary>
		/// Single server, no failover servers, integrated Windows authentication and a maximum
		/// password age of 0.
		/// </summary>
		public DirProviderLDAP(string ldapServer, ErrorHandler errorHandler)
		{
			StringCollection serv = new StringCollection();
			serv.Add(ldapServer);
			
			this.initProvider(serv,
				new StringCollection(),
				false, 
				0,
				DirAuthType.Integrated, 
				0,
				string.Empty,
				string.Empty,
				new SecureString(),
				errorHandler,
				null,
				string.Empty,
				string.Empty,
				string.Empty,
				null,
				new DirProvInit_Struct());
		}

		/// <summary>
		/// Like the constructor above, but binds with the given user name and password
		/// (DirAuthType.NamePwd).
		/// </summary>
		public DirProviderLDAP(string ldapServer, string ldapUser, SecureString ldapPwd, ErrorHandler errorHandler)
		{
			StringCollection serv = new StringCollection();
			serv.Add(ldapServer);

			this.initProvider(serv,
				new StringCollection(),
				false, 
				0,
				DirAuthType.NamePwd, 
				0,
				string.Empty,
				ldapUser,
				ldapPwd,
				errorHandler,
				null,
				string.Empty,
				string.Empty,
				string.Empty,
				null,
				new DirProvInit_Struct());
		}

		/// <summary>
		/// The remaining overloads differ only in which of initData, globalDirList,
		/// badServerTimeOut, display and NetBIOS names, mapping field and XML configuration they
		/// supply; the rest are passed to initProvider as null, 0, empty strings or a new
		/// DirProvInit_Struct.
		/// </summary>
		public DirProviderLDAP(StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, ErrorHandler errorHandler, DirProvInit_Struct initData)
		{
			initProvider(ldapServer, ldapServerFailover, loadBalanced, 0, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, errorHandler, null, string.Empty, string.Empty, string.Empty, null, initData);
		}

		public DirProviderLDAP(StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, ErrorHandler errorHandler)
		{
			initProvider(ldapServer, ldapServerFailover, loadBalanced, 0, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, errorHandler, null, string.Empty, string.Empty, string.Empty, null, new DirProvInit_Struct());
		}

		public DirProviderLDAP(StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, ErrorHandler errorHandler, ArrayList globalDirList, DirProvInit_Struct initData)
		{
			initProvider(ldapServer, ldapServerFailover, loadBalanced, 0, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, errorHandler, globalDirList, string.Empty, string.Empty, string.Empty, null, initData);
		}

		public DirProviderLDAP(StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, ErrorHandler errorHandler, ArrayList globalDirList)
		{
			initProvider(ldapServer, ldapServerFailover, loadBalanced, 0, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, errorHandler, globalDirList, string.Empty, string.Empty, string.Empty, null, new DirProvInit_Struct());
		}

		public DirProviderLDAP(StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, int badServerTimeOut, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, ErrorHandler errorHandler, string displayName, string netbiosName, string dirMappingField, XmlNode dirConfiguration, DirProvInit_Struct initData)
		{
			initProvider(ldapServer, ldapServerFailover, loadBalanced, badServerTimeOut, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, errorHandler, null, displayName, netbiosName, dirMappingField, dirConfiguration, initData);
		}

		public DirProviderLDAP(StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, int badServerTimeOut, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, ErrorHandler errorHandler, string displayName, string netbiosName, string dirMappingField, XmlNode dirConfiguration)
		{
			initProvider(ldapServer, ldapServerFailover, loadBalanced, badServerTimeOut, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, errorHandler, null, displayName, netbiosName, dirMappingField, dirConfiguration, new DirProvInit_Struct());
		}

		public DirProviderLDAP(StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, int badServerTimeOut, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, ErrorHandler errorHandler, ArrayList globalDirList, string displayName, string netbiosName, string dirMappingField, XmlNode dirConfiguration, DirProvInit_Struct initData)
		{
			initProvider(ldapServer, ldapServerFailover, loadBalanced, badServerTimeOut, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, errorHandler, globalDirList, displayName, netbiosName, dirMappingField, dirConfiguration, initData);
		}

		public DirProviderLDAP(StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, int badServerTimeOut, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, ErrorHandler errorHandler, ArrayList globalDirList, string displayName, string netbiosName, string dirMappingField, XmlNode dirConfiguration)
		{
			initProvider(ldapServer, ldapServerFailover, loadBalanced, badServerTimeOut, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, errorHandler, globalDirList, displayName, netbiosName, dirMappingField, dirConfiguration, new DirProvInit_Struct());
		}

		/// <summary>
		/// A non-null globalDirList switches on domain routing. If initData is marked initialized,
		/// its stored configuration takes precedence over the dirConfiguration argument. When
		/// building the main GlobalDirEntryLDAP throws, the exception is kept in
		/// InitializationException, the main and current entries are not assigned, and the failure
		/// goes to the error handler.
		/// </summary>
		private void initProvider(StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, int badServerTimeOut, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, ErrorHandler errorHandler, ArrayList globalDirList, string displayName, string netbiosName, string dirMappingField, XmlNode dirConfiguration, DirProvInit_Struct initData)
		{
			if (globalDirList != null)
			{
				this.m_useGlobalCatalog = true;
				this.m_globalDirList = globalDirList;
			}

			this.m_errorHandler = errorHandler;
			this.m_DirMappingField = dirMappingField;
			
			if (initData.initialized)
			{
				this.m_dirConfiguration = initData._14_dirConfiguration;
			}
			else
			{
				this.m_dirConfiguration = dirConfiguration;
			}
			
			try
			{
				this.m_mainGlobalDir = new GlobalDirEntryLDAP(ldapRoot, authType, ldapUser, ldapPwd, ldapServer, ldapServerFailover, loadBalanced, badServerTimeOut, maxPwdAge, displayName, netbiosName, initData);
				this.m_currentGlobalDir = this.m_mainGlobalDir;
			}
			catch (Exception exc)
			{
				InitializationException = exc;

				// ThreadAbortExceptions thrown in the above try block are re-thrown by the runtime, so they are not reported here.
				if (exc.GetType() != typeof(ThreadAbortException))
				    this.m_errorHandler.ThrowException(CustomExceptionType.Error, exc, "Error inizialize Directory", string.Empty);
			}
		}

		#endregion


		#region Common Methods and Functions

		/// <summary>
		/// Disposes the held search collection, drops the single result and releases the current
		/// object entry. Any exception is passed to the error handler as a warning, and the method
		/// then returns false.
		/// </summary>
		public override bool closeProvider()
		{
			try
			{
				if (this.m_objSearchResult != null)
				{
					this.m_objSearchResult.Dispose();
					this.m_objSearchResult = null;
				}

				if (this.m_objSearchResultOne != null)
				{
					this.m_objSearchResultOne = null;
				}

				DirProvider.ReleaseComObject(this.m_directoryEntry);

				return true;
			}
			catch (Exception exc)
			{
				this.m_errorHandler.ThrowException(CustomExceptionType.Warning, exc, "Exception occured on closing the Ldap Provider", "Method: closeProvider()");
				return false;
			}
		}

		/// <summary>
		/// Comes from whichever domain entry the last bind used, because m_currentGlobalDir is
		/// reassigned by path, GUID and SID lookups.
		/// </summary>
		public override DateTime CurrentADTimeUTC
		{
			get { return this.m_currentGlobalDir.CurrentADTimeUTC; }
		}

		public override string DirRoot
		{
			get
			{
				// Null when initProvider could not build the main domain entry.
				if (this.m_mainGlobalDir == null)
					return null;
				return this.m_mainGlobalDir.DirMappingPath;
			}
		}

		public override bool UseGlobalCatalog
		{
			get { return this.m_useGlobalCatalog; }
		}

		public override GlobalDirEntry MainDomain
		{
			get { return this.m_mainGlobalDir; }
		}

		/// <summary>
		/// Returns a new list on each call, with the main domain first and then every entry of the
		/// global list; changing the returned list does not change the provider's own list.
		/// </summary>
		public override ArrayList DomainList
		{
			get
			{
				ArrayList globalDirs = new ArrayList();

				if (this.m_mainGlobalDir != null)
					globalDirs.Add(this.m_mainGlobalDir);

				if (this.m_globalDirList != null)
					globalDirs.AddRange(this.m_globalDirList);

				return globalDirs;
			}
		}

		public int NewSizeLimit
		{
			get { return this.m_NewSizeLimit; }
			set { this.m_NewSizeLimit = value; }
		}

		/// <summary>
		/// Binds the search base, runs the search with the chosen scope and stores the results in
		/// the cursor fields, resetting the cursor. The return value is the number of hits: the
		/// collection count after FindAll, or 1 or 0 after FindOne. The base entry is released in
		/// finally whether the search succeeds or throws.
		/// </summary>
		public override int SearchDirObject(string filter, string searchBase, DirSearchType searchType, string[] propToLoad, bool findAll)
		{
			DirectorySearcher obSearcher = null;
			DirectoryEntry obEntry = null;
			int retValue;

			try
			{
				// An empty base, or one equal to the main mapping path ignoring case, searches
				// from the main root, through the global catalog when routing is on; any other
				// base binds over LDAP to the domain that owns it.
				if (searchBase.Length == 0 || searchBase.ToLower().Equals(this.m_mainGlobalDir.DirMappingPath.ToLower()))
				{
					obEntry = this.connectToADObject(this.m_mainGlobalDir.DirMappingPath, this.m_useGlobalCatalog);
				}
				else
				{
					obEntry = this.connectToADObject(searchBase, false);
				}

				switch (searchType)
				{
					// Any DirSearchType not listed here falls back to a subtree search.
					case DirSearchType.SubTree: obSearcher = new DirectorySearcher(obEntry, filter, propToLoad, System.DirectoryServices.SearchScope.Subtree); break;
					case DirSearchType.OneLevel: obSearcher = new DirectorySearcher(obEntry, filter, propToLoad, System.DirectoryServices.SearchScope.OneLevel); break;
					case DirSearchType.Base: obSearcher = new DirectorySearcher(obEntry, filter, propToLoad, System.DirectoryServices.SearchScope.Base); break;
					default: obSearcher = new DirectorySearcher(obEntry, filter, propToLoad, System.DirectoryServices.SearchScope.Subtree); break;
				}

				// Example: NewSizeLimit 250 gives SizeLimit 250 and PageSize 250; NewSizeLimit 0
				// or 1500 gives SizeLimit 0 and PageSize 1000.
				if (this.m_NewSizeLimit > 0 && this.m_NewSizeLimit < 1000)
				{
					obSearcher.SizeLimit = this.m_NewSizeLimit;
					obSearcher.PageSize = this.m_NewSizeLimit;
				}
				else
				{
					obSearcher.SizeLimit = 0; // 0 = no limit
					obSearcher.PageSize = 1000;
				}

				obSearcher.CacheResults = false;

				// FindAll disposes any earlier collection and clears the single result. FindOne
				// disposes the collection afterwards, so the readers fall through to
				// m_objSearchResultOne.
				if (findAll)
				{
					if (this.m_objSearchResult != null)
					{
						this.m_objSearchResult.Dispose();
						this.m_objSearchResult = null;
					}
					this.m_objSearchResult = obSearcher.FindAll();
					this.m_objSearchResultOne = null;
				}
				else
				{
					this.m_objSearchResultOne = obSearcher.FindOne();

					if (this.m_objSearchResult != null)
					{
						this.m_objSearchResult.Dispose();
						this.m_objSearchResult = null;
					}
				}

				// The cursor is set to 1 for any FindOne and for a non-empty FindAll; an empty
				// FindAll returns 0 without touching the index.
				if (this.m_objSearchResult != null)
				{
					if (this.m_objSearchResult.Count > 0)
					{
						this.m_currentSearchResultIndex = 1;
					}
					retValue = this.m_objSearchResult.Count;
				}
				else
				{
					this.m_currentSearchResultIndex = 1;

					if (this.m_objSearchResultOne != null)
					{
						retValue = 1;
					}
					else
					{
						retValue = 0;
					}
				}
			}
			finally
			{
				DirProvider.ReleaseComObject(obEntry);
			}			

			return retValue;
		}

		/// <summary>
		/// Moves the 1-based cursor forward within the FindAll collection. It returns false after
		/// FindOne, for collections of 0 or 1 entries, and when already at the last entry. Example:
		/// with 3 results the index goes 1→2→3, and the third call returns false.
		/// </summary>
		public override bool SetNextSearchObject()
		{
			if (this.m_objSearchResult != null && m_objSearchResult.Count > 1 &&
				this.m_currentSearchResultIndex < this.m_objSearchResult.Count)
			{
				this.m_currentSearchResultIndex++;
				return true;
			}
			else
			{
				return false;
			}
		}

		#endregion


		#region User Account -more or less- Specific helper functions

		//overloaded Method
		public override void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out long pwdLastSet, out bool pwdNeverExpires,
			out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd)
		{
			// Each overload fills the outputs it does not expose with local dummies and calls the
			// private worker with useCurrentObject=false, so the worker binds userDirPath itself;
			// cannotChangePwdCheck is true unless the caller passes it.
			int dummyInt;
			DateTime dummyDT;
			this.GetUserAccountInfo(userDirPath, out maxPwdAge, out pwdLastSet, out dummyInt, out pwdNeverExpires, out mustSetNextLogon, out accountDisabled, out accountLockedOut, out accountExpired,
				out dummyDT, out cannotChangePwd, false, true);
		}

		public override void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out long pwdLastSet, out int badPwdCount, out bool pwdNeverExpires,
			out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd)
		{
			DateTime dummyDT;
			this.GetUserAccountInfo(userDirPath, out maxPwdAge, out pwdLastSet, out badPwdCount, out pwdNeverExpires, out mustSetNextLogon, out accountDisabled, out accountLockedOut, out accountExpired,
				out dummyDT, out cannotChangePwd, false, true);
		}

		public override void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out long pwdLastSet, out bool pwdNeverExpires,
			out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd, bool cannotChangePwdCheck)
		{
			int dummyInt;
			DateTime dummyDT;
			this.GetUserAccountInfo(userDirPath, out maxPwdAge, out pwdLastSet, out dummyInt, out pwdNeverExpires, out mustSetNextLogon, out accountDisabled, out accountLockedOut, out accountExpired,
				out dummyDT, out cannotChangePwd, false, cannotChangePwdCheck);
		}

		public override void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out long pwdLastSet, out int badPwdCount, out bool pwdNeverExpires,
			out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd, bool cannotChangePwdCheck)
		{
			DateTime dummyDT;
			this.GetUserAccountInfo(userDirPath, out maxPwdAge, out pwdLastSet, out badPwdCount, out pwdNeverExpires, out mustSetNextLogon, out accountDisabled, out accountLockedOut, out accountExpired, 
				out dummyDT, out cannotChangePwd, false, cannotChangePwdCheck);
		}

		public override void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out long pwdLastSet, out int badPwdCount, out bool pwdNeverExpires,
			out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out DateTime accountExpiresUTC, out bool cannotChangePwd, bool cannotChangePwdCheck)
		{
			this.GetUserAccountInfo(userDirPath, out maxPwdAge, out pwdLastSet, out badPwdCount, out pwdNeverExpires, out mustSetNextLogon, out accountDisabled, out accountLockedOut, out accountExpired,
				out accountExpiresUTC, out cannotChangePwd, false, cannotChangePwdCheck);
		}

		//overloaded Method
		public override void GetObjectUserAccountInfo(out int maxPwdAge, out long pwdLastSet, out bool pwdNeverExpires, out bool mustSetNextLogon,
			out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd)
		{
			// The GetObjectUserAccountInfo overloads pass an empty path and useCurrentObject=true,
			// so the worker reads the entry set by SetDirObject and leaves it unreleased.
			int dummyInt;
			DateTime dummyDT;
			this.GetUserAccountInfo(string.Empty, out maxPwdAge, out pwdLastSet, out dummyInt, out pwdNeverExpires, out mustSetNextLogon, out accountDisabled, out accountLockedOut, out accountExpired,
				out dummyDT, out cannotChangePwd, true, true);
		}
		
		public override void GetObjectUserAccountInfo(out int maxPwdAge, out long pwdLastSet, out int badPwdCount, out bool pwdNeverExpires, out bool mustSetNextLogon,
			out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd)
		{
			DateTime dummyDT;
			this.GetUserAccountInfo(string.Empty, out maxPwdAge, out pwdLastSet, out badPwdCount, out pwdNeverExpires, out mustSetNextLogon, out accountDisabled, out accountLockedOut, out accountExpired,
				out dummyDT, out cannotChangePwd, true, true);
		}

		public override void GetObjectUserAccountInfo(out int maxPwdAge, out long pwdLastSet, out bool pwdNeverExpires, out bool mustSetNextLogon,
			out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd, bool cannotChangePwdCheck)
		{
			int dummyInt;
			DateTime dummyDT;
			this.GetUserAccountInfo(string.Empty, out maxPwdAge, out pwdLastSet, out dummyInt, out pwdNeverExpires, out mustSetNextLogon, out accountDisabled, out accountLockedOut, out accountExpired,
				out dummyDT, out cannotChangePwd, true, cannotChangePwdCheck);
		}

		public override void GetObjectUserAccountInfo(out int maxPwdAge, out long pwdLastSet, out int badPwdCount, out bool pwdNeverExpires,
			out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd, bool cannotChangePwdCheck)
		{
			DateTime dummyDT;
			this.GetUserAccountInfo(string.Empty, out maxPwdAge, out pwdLastSet, out badPwdCount, out pwdNeverExpires, out mustSetNextLogon, out accountDisabled, out accountLockedOut, out accountExpired,
				out dummyDT, out cannotChangePwd, true, cannotChangePwdCheck);
		}

		public override void GetObjectUserAccountInfo(out int maxPwdAge, out long pwdLastSet, out int badPwdCount, out bool pwdNeverExpires, out bool mustSetNextLogon,
			out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out DateTime accountExpiresUTC, out bool cannotChangePwd, bool cannotChangePwdCheck)
		{
			this.GetUserAccountInfo(string.Empty, out maxPwdAge, out pwdLastSet, out badPwdCount, out pwdNeverExpires, out mustSetNextLogon, out accountDisabled, out accountLockedOut, out accountExpired,
				out accountExpiresUTC, out cannotChangePwd, true, cannotChangePwdCheck);
		}

		/// <summary>
		/// Writes pwdLastSet=0 through the ADSI put method and commits. The worker below then reads
		/// 0 and reports mustSetNextLogon true, unless the password-never-expires flag is set.
		/// </summary>
		public override void UserMustChangePasswordAtNextLogin(string userDirPath)
		{
			DirectoryEntry obEntry = null;
			try
			{
				obEntry = this.connectToADObject(userDirPath);
				obEntry.Invoke("put", new object[]{"pwdLastSet", 0});
				obEntry.CommitChanges();
			}
			finally
			{
				DirProvider.ReleaseComObject(obEntry);
			}
		}
		
		//overloaded
		public override void DisableUserAccount(string userDirPath)
		{
			this.ChangeUserAccount(userDirPath, true);
		}

		public override void EnableUserAccount(string userDirPath)
		{
			this.ChangeUserAccount(userDirPath, false);
		}

		/// <summary>
		/// state is the value written to AccountDisabled: true disables the account and false
		/// enables it. The native user's SetInfo writes the change, and CommitChanges follows on
		/// the managed entry.
		/// </summary>
		private void ChangeUserAccount(string userDirPath, bool state)
		{
			DirectoryEntry obEntry = null;
			try
			{
				obEntry = this.connectToADObject(userDirPath);
				vActiveDs.IADsUser user = (vActiveDs.IADsUser)obEntry.NativeObject;
				user.AccountDisabled = state;
				user.SetInfo();
				obEntry.CommitChanges();
			}
			finally
			{
				DirProvider.ReleaseComObject(obEntry);
			}
		}

		/// <summary>
		/// Needs userAccountControl in the propToLoad list of the last search, because value [0] is
		/// read without a Contains check. Example: flags 0x10202 give pwdNeverExpires true,
		/// accountDisabled true and accountLockedOut false.
		/// </summary>
		public override void GetSearchObjectAccountInfo(out bool pwdNeverExpires, out bool accountDisabled, out bool accountLockedOut)
		{
			SearchResult result = this.m_objSearchResult != null ? this.m_objSearchResult[this.m_currentSearchResultIndex - 1] : this.m_objSearchResultOne;
			int flags = (int)result.Properties["userAccountControl"][0];
			pwdNeverExpires = ((ADS_UF_DONT_EXPIRE_PASSWD & flags) > 0);
			accountDisabled = ((ADS_UF_ACCOUNTDISABLE & flags) > 0);
			accountLockedOut = ((ADS_UF_LOCKOUT & flags) > 0);
		}

		public override bool ChangePassword(string user, SecureString oldPwd, SecureString newPwd, out PwdChangeResult errCode, out string errMessage)
		{
			return this.ChangePassword(false, user, oldPwd, newPwd, out errCode, out errMessage);
		}

		public override bool SetPassword(string user, SecureString newPwd, out PwdChangeResult errCode, out string errMessage)
		{
			return this.ChangePassword(true, user, null, newPwd, out errCode, out errMessage);
		}

		/// <summary>
		/// setPwd=true resets the password without the old one; false performs a change that needs
		/// oldPwd. Both SecureStrings are cleared and disposed in finally on every path, so callers
		/// must not use them afterwards. No exception leaves this method: failures return false
		/// with errCode and errMessage filled.
		/// </summary>
		private bool ChangePassword(bool setPwd, string user, SecureString oldPwd, SecureString newPwd, out PwdChangeResult errCode, out string errMessage)
		{
			DirectoryEntry obEntry = null;
			try
			{
				obEntry = this.connectToADObject(user);
				vActiveDs.IADsUser adsUser = (vActiveDs.IADsUser)obEntry.NativeObject;

				if (setPwd)
				{
					adsUser.SetPassword(SecureStringConvert.SecureStrToString(newPwd));
				}
				else
				{
					adsUser.ChangePassword(SecureStringConvert.SecureStrToString(oldPwd), SecureStringConvert.SecureStrToString(newPwd));
				}

				errCode = PwdChangeResult.Successfully;
				errMessage = string.Empty;
				return true;
			}
			catch (COMException exc)
			{
				errMessage = exc.Message;
				// The two known HRESULTs map to OldPwdWrong and PolicyNotOk; any other COM error
				// code becomes UnknownError.
				switch (exc.ErrorCode)
				{
					case COM_HRESULT_PWDCHANGE_NETWORK_PWD_NOT_OK: errCode = PwdChangeResult.OldPwdWrong; break;
					case COM_HRESULT_PWDCHANGE_PWDPOLICY_NOT_OK: errCode = PwdChangeResult.PolicyNotOk; break;
					default: errCode = PwdChangeResult.UnknownError; break;
				}

				return false;
			}
			catch (UnauthorizedAccessException exc)
			{
				// Access denied during the call is reported as CannotChange rather than
				// UnknownError.
				errMessage = exc.Message;
				errCode = PwdChangeResult.CannotChange;
				return false;
			}
			catch (Exception exc)
			{
				errMessage = exc.Message;
				errCode = PwdChangeResult.UnknownError;
				return false;
			}
			finally
			{
				DirProvider.ReleaseComObject(obEntry);

				if (newPwd != null)
				{
					newPwd.Clear();
					newPwd.Dispose();
				}

				if (oldPwd != null)
				{
					oldPwd.Clear();
					oldPwd.Dispose();
				}
			}
		}

		/// <summary>
		/// Removes the current object and its whole subtree with DeleteTree. It returns false,
		/// doing nothing, when no current object is set.
		/// </summary>
		public override bool DeleteCurrentObject()
		{
			if (this.m_directoryEntry != null)
			{
				this.m_directoryEntry.DeleteTree();
				this.m_directoryEntry.CommitChanges();
			}
			else
			{
				return false;
			}
			DirProvider.ReleaseComObject(this.m_directoryEntry);

			return true;
		}

		/// <summary>
		/// Adds a child of class organizationalUnit named "OU=" + name under the current object, so
		/// name is passed without the prefix: "Sales" yields OU=Sales. It returns false when no
		/// current object is set.
		/// </summary>
		public override bool CreateNewOrganizationUnit(string name)
		{
			if (this.m_directoryEntry != null)
			{
				DirectoryEntry child = null;
				try
				{
					child = this.m_directoryEntry.Children.Add("OU=" + name, "organizationalUnit");
					child.CommitChanges();
				}
				finally
				{
					DirProvider.ReleaseComObject(child);
				}
			}
			else
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// Moves the current object under the container bound from newPath. It returns false when
		/// no current object is set, and the target entry is released in every case.
		/// </summary>
		public override bool MoveCurrentDirectoryObject(string newPath)
		{
			DirectoryEntry newEntry = null;
			try
			{
				if (this.m_directoryEntry != null)
				{
					newEntry = this.connectToADObject(newPath);
					this.m_directoryEntry.MoveTo(newEntry);
					newEntry.CommitChanges();
				}
				else
				{
					return false;
				}

				return true;
			}
			finally
			{
				DirProvider.ReleaseComObject(newEntry);
			}			
		}

		/// <summary>
		/// Checks a password by binding to userDirPath with the user's own credentials. A temporary
		/// GlobalDirEntryLDAP copies the servers and settings of the path's domain but swaps in
		/// username and password. With userCheck true, the static bind stops at the first
		/// unknown-user or bad-password error instead of trying every server. The password is
		/// cleared and disposed in finally. The method returns false when no domain matches.
		/// </summary>
		public override bool LogonTestForUser(string userDirPath, string username, SecureString password)
		{
			GlobalDirEntry gd = this.findCorrectDomainForPath(userDirPath);
			if (gd != null)
			{
				DirectoryEntry dirEntry = null;
				try
				{
					//create dirEntry for current dir with user credentials
					GlobalDirEntryLDAP gdCustom = new GlobalDirEntryLDAP(gd.DirMappingPath, gd.DirAuthType, username, password, gd.DirServerCollection, gd.DirServerFailoverCollection, gd.LoadBalanced, gd.BadServerTimeOut, gd.MaxPwdAge, new DirProvInit_Struct());
					bool connectedToAD = DirProviderLDAP.connectToADObject(gdCustom, false, userDirPath, out dirEntry, true);

					// If every configured server of the domain is marked bad, the failure is only
					// reported through the warning below and not raised as a failed logon.
					bool notAllBadDirServers = true;
					if (gd.BadServerExceptions.Count == gd.DirServerCollection.Count)
					{
						notAllBadDirServers = false;
					}

					if (gd.BadServerExceptions.Count > 0)
					{
						this.m_errorHandler.ThrowException(CustomExceptionType.Warning, "Error with Dir-Server(s)", DirProvider.connectToADExceptionBuilder(gd));
					}

					if (!connectedToAD)
					{
						if (notAllBadDirServers)
						{
							this.m_errorHandler.ThrowException(CustomExceptionType.SecurityException, "User logon failed", "for user: " + username + Environment.NewLine + "on Server: " + gdCustom.CurrentServer + Environment.NewLine + "dir path: " + userDirPath);
						}
					}
					return connectedToAD;
				}
				finally
				{
					DirProvider.ReleaseComObject(dirEntry);

					if (password != null)
					{
						password.Clear();
						password.Dispose();
					}
				}
			}
			return false;
		}

		/// <summary>
		/// Validates credentials with a Kerberos bind over LdapConnection with signing and sealing,
		/// moving to the next server on connection errors. A server given as an IP address is
		/// handed to LogonTestForUser instead. The password is converted to a plain string for
		/// NetworkCredential and cleared and disposed in finally. Bad-server warnings and the
		/// logon-failure report follow the same rules as LogonTestForUser.
		/// </summary>
		public override bool ValidateCredentialsForUser(string userDirPath, string username, SecureString password)
		{
			GlobalDirEntry gd = this.findCorrectDomainForPath(userDirPath);
			if (gd != null)
			{
				IPAddress ipAddress;

				if (IPAddress.TryParse(gd.CurrentServer, out ipAddress))
				{
					// fallback to LogonTestForUser for IP address connections
					return LogonTestForUser(userDirPath, username, password);
				}

				NetworkCredential credential;
				
				try
				{
					credential = new NetworkCredential(username, SecureStringConvert.SecureStrToString(password));

					bool connectedToAD = false;
					bool retry = true;

					do
					{
						// find cheapest server; dont use gc-ports, because they have problems will signing/sealing
						string server = gd.CurrentServer;
						LdapDirectoryIdentifier id = new LdapDirectoryIdentifier(gd.CurrentServer);

						using (LdapConnection con = new LdapConnection(id, credential, AuthType.Kerberos))
						{
							// negotatioate mutual auth
							con.SessionOptions.Sealing = true;
							con.SessionOptions.Signing = true;

							try
							{
								// authenticate
								con.Bind();
								connectedToAD = true;
								retry = false;
							}
							catch (LdapException exc)
							{
								// A logon failure ends the loop at once with connectedToAD false,
								// and the server is not marked bad. Any other LDAP error marks the
								// current server bad and retries on the next, until
								// SetNextBadServer returns false.
								switch (exc.ErrorCode)
								{
									case DirProviderLDAP.LDAP_ERROR_LOGON_FAILURE:
										retry = false;
										break;

									default:
										if(!gd.SetNextBadServer(exc))
											retry = false;
										break;
								}
							}
							catch (Exception exc)
							{
								// LdapConnection throws SocketExceptions etc; switchover to other DC
								if (!gd.SetNextBadServer(exc))
									retry = false;
							}
						}
					}
					while (retry);

					bool notAllBadDirServers = true;
					if (gd.BadServerExceptions.Count == gd.DirServerCollection.Count)
					{
						notAllBadDirServers = false;
					}

					if (gd.BadServerExceptions.Count > 0)
					{
						this.m_errorHandler.ThrowException(CustomExceptionType.Warning, "Error with Dir-Server(s)", DirProvider.connectToADExceptionBuilder(gd));
					}

					if (!connectedToAD)
					{
						if (notAllBadDirServers)
						{
							this.m_errorHandler.ThrowException(CustomExceptionType.SecurityException, "User logon failed", "for user: " + username + Environment.NewLine + "on Server: " + gd.CurrentServer + Environment.NewLine + "dir path: " + userDirPath);
						}
					}
					return connectedToAD;
				}
				finally
				{
					if (password != null)
					{
						password.Clear();
						password.Dispose();
					}
				}
			}
			return false;
		}

		#endregion


		#region SearchObject functions

		/// <summary>
		/// Path of the current result after ConvertDirPathSpezialCharacters, or null when the last
		/// search found nothing by FindOne.
		/// </summary>
		public override string GetDirPathForSearchObject()
		{
			if (this.m_objSearchResult != null)
			{
				return DirProvider.ConvertDirPathSpezialCharacters(this.m_objSearchResult[this.m_currentSearchResultIndex - 1].Path);
			}
			else if (this.m_objSearchResultOne != null)
			{
				return DirProvider.ConvertDirPathSpezialCharacters(this.m_objSearchResultOne.Path);
			}

			return null;
		}

		/// <summary>
		/// Binds a DirectoryEntry for the current result to read its NativeGuid; returns Guid.Empty
		/// when there is no result.
		/// </summary>
		public override Guid GetUniqueIdentifierForSearchObject()
		{
			Guid retValue = Guid.Empty;

			if (this.m_objSearchResult != null)
			{
				retValue = new Guid(this.m_objSearchResult[this.m_currentSearchResultIndex - 1].GetDirectoryEntry().NativeGuid);
			}
			else if (this.m_objSearchResultOne != null)
			{
				retValue = new Guid(this.m_objSearchResultOne.GetDirectoryEntry().NativeGuid);
			}

			return retValue;
		}

		/// <summary>
		/// Typed readers for the current result share one pattern: the FindAll entry at index-1 if
		/// a collection is held, otherwise the FindOne result. Only the first value is read, and a
		/// property not returned by the search yields an empty value, here "".
		/// </summary>
		public override string GetStringForSearchObject(string propName)
		{
			if (this.m_objSearchResult != null && m_objSearchResult[this.m_currentSearchResultIndex - 1].Properties.Contains(propName))
			{
				return m_objSearchResult[this.m_currentSearchResultIndex - 1].Properties[propName][0].ToString();
			}
			else if (this.m_objSearchResultOne != null && this.m_objSearchResultOne.Properties.Contains(propName))
			{
				return m_objSearchResultOne.Properties[propName][0].ToString();
			}
			else
			{
				return string.Empty;
			}
		}
		
		/// <summary>
		/// Casts the first value directly, so the attribute must come back as an int; returns 0
		/// when it is absent.
		/// </summary>
		public override int GetInt32ForSearchObject(string propName)
		{
			if (this.m_objSearchResult != null && m_objSearchResult[this.m_currentSearchResultIndex - 1].Properties.Contains(propName))
			{
				return (int)m_objSearchResult[this.m_currentSearchResultIndex - 1].Properties[propName][0];
			}
			else if (this.m_objSearchResultOne != null && this.m_objSearchResultOne.Properties.Contains(propName))
			{
				return (int)m_objSearchResultOne.Properties[propName][0];
			}
			else
			{
				return 0;
			}
		}

		/// <summary>
		/// Null when the property is absent; the first value must be a byte array.
		/// </summary>
		public override byte[] GetByteArrayForSearchObject(string propName)
		{
			if (this.m_objSearchResult != null && m_objSearchResult[this.m_currentSearchResultIndex - 1].Properties.Contains(propName))
			{
				return (byte[])m_objSearchResult[this.m_currentSearchResultIndex - 1].Properties[propName][0];
			}
			else if (this.m_objSearchResultOne != null && this.m_objSearchResultOne.Properties.Contains(propName))
			{
				return (byte[])m_objSearchResultOne.Properties[propName][0];
			}
			else
			{
				return null;
			}
		}

		/// <summary>
		/// Copies every value of the attribute as a string in returned order; the collection is
		/// empty when the property is absent.
		/// </summary>
		public override StringCollection GetStringCollectionForSearchObject(string propName)
		{
			StringCollection retValue = new StringCollection();
			if (this.m_objSearchResult != null && m_objSearchResult[this.m_currentSearchResultIndex - 1].Properties.Contains(propName))
			{
				foreach (object property in this.m_objSearchResult[this.m_currentSearchResultIndex - 1].Properties[propName])
				{
					retValue.Add(property.ToString());
				}
			}
			else if (this.m_objSearchResultOne != null && this.m_objSearchResultOne.Properties.Contains(propName))
			{
				foreach (object property in this.m_objSearchResultOne.Properties[propName])
				{
					retValue.Add(property.ToString());
				}
			}
			return retValue;
		}

		/// <summary>
		/// Builds the primary group SID by replacing the user SID's last component with
		/// primaryGroupID. Example: user S-1-5-21-7-8-9-1105 and ID 600 give S-1-5-21-7-8-9-600. If
		/// the user SID is empty, LastIndexOf gives -1, so groupSid is just the ID.
		/// </summary>
		public override string GetPrimaryGroupForSearchObject()
		{
			string primGrpID = this.GetStringForSearchObject("primaryGroupID");
			string userSid = this.GetSidStringForSearchObject("objectSid");
			String groupSid = userSid.Substring(0, userSid.LastIndexOf('-') + 1) + primGrpID;
			GlobalDirEntry gd = this.findCorrectDomainForPath(this.GetDirPathForSearchObject());
			
			return GetPrimaryGroupForObjectHelper(primGrpID, userSid, groupSid, gd);
		}

		/// <summary>
		/// Converts the binary SID value to its string form; an empty string when the property is
		/// absent.
		/// </summary>
		public override string GetSidStringForSearchObject(string propName)
		{
			if (this.m_objSearchResult != null && this.m_objSearchResult[this.m_currentSearchResultIndex - 1].Properties.Contains(propName))
			{
				return Win32API.ConvertByteToStringSid((byte[])m_objSearchResult[this.m_currentSearchResultIndex - 1].Properties[propName][0]);
			}
			else if (this.m_objSearchResultOne != null && this.m_objSearchResultOne.Properties.Contains(propName))
			{
				return Win32API.ConvertByteToStringSid((byte[])this.m_objSearchResultOne.Properties[propName][0]);
			}
			else
			{
				return string.Empty;
			}
		}

		/// <summary>
		/// Binds the current result's entry and counts values by range paging, so counts beyond a
		/// single returned page are included. It returns 0 when the search did not return the
		/// property.
		/// </summary>
		public override int GetPropertyCountForSearchObject(string propName)
		{
			SearchResult result = this.m_objSearchResult != null ? this.m_objSearchResult[this.m_currentSearchResultIndex - 1] : this.m_objSearchResultOne;
			if (result.Properties.Contains(propName))
			{
				DirectoryEntry obEntry = null;
				try
				{
					obEntry = result.GetDirectoryEntry();
					return GetPropertyAmountPaged(obEntry, propName);
				}
				finally
				{
					DirProvider.ReleaseComObject(obEntry);
				}
			}
			else
			{
				return 0;
			}
		}

		/// <summary>
		/// Reads only the FindAll collection; after a FindOne search that collection is null.
		/// </summary>
		public override SearchResult GetCurrentResultForSearchObject()
		{
			return this.m_objSearchResult[this.m_currentSearchResultIndex - 1];
		}

		#endregion


		#region Directory object functions

		/// <summary>
		/// Escapes every "/" as "\/" for the ADsPath, then folds doubled escapes back. Example:
		/// "CN=a/b" becomes "CN=a\/b", and an already escaped "CN=a\/b" first becomes "CN=a\\/b"
		/// and then returns to "CN=a\/b".
		/// </summary>
		public override bool SetDirObject(string dirPath)
		{
			string newDP = dirPath.Replace("/", "\\/");
			newDP = newDP.Replace("\\\\/", "\\/");
			this.m_directoryEntry = this.connectToADObject(newDP);

			if (this.m_directoryEntry != null)
			{
				return true;
			}
			else
			{
				return false;
			}			
		}

		/// <summary>
		/// Binds "&lt;GUID=...&gt;" on the given domain entry, which also becomes
		/// m_currentGlobalDir for later calls.
		/// </summary>
		public override bool SetDirObject(Guid objectGuid, GlobalDirEntry forDirEntry)
		{
			this.m_directoryEntry = this.connectToADObject(objectGuid, forDirEntry);

			if (this.m_directoryEntry != null)
			{
				return true;
			}
			else
			{
				return false;
			}	
		}

		/// <summary>
		/// Binds "&lt;SID=...&gt;"; with routing on, the domain is chosen by the SID's domain part.
		/// </summary>
		public override bool SetDirObject(SecurityIdentifier objectSid)
		{
			this.m_directoryEntry = this.connectToADObject(objectSid);

			if (this.m_directoryEntry != null)
			{
				return true;
			}
			else
			{
				return false;
			}	
		}

		/// <summary>
		/// The readers and writers from here down require a current object set by SetDirObject.
		/// </summary>
		public override string GetDirPathForObject()
		{
			return DirProvider.ConvertDirPathSpezialCharacters(this.m_directoryEntry.Path);
		}
		
		/// <summary>
		/// First value as a string, or "" when the attribute is not present on the current object.
		/// </summary>
		public override string GetStringForObject(string propName)
		{			
			if (this.m_directoryEntry.Properties.Contains(propName))
			{
				return this.m_directoryEntry.Properties[propName][0].ToString();
			}
			else
			{
				return string.Empty;
			}
		}

		public override byte[] GetByteArrayForObject(string propName)
		{
			if (this.m_directoryEntry.Properties.Contains(propName))
			{
				return (byte[])this.m_directoryEntry.Properties[propName][0];
			}
			else
			{
				return null;
			}
		}

		public override string GetSidStringForObject(string propName)
		{
			if (this.m_directoryEntry.Properties.Contains(propName))
			{
				return Win32API.ConvertByteToStringSid((byte[])this.m_directoryEntry.Properties[propName][0]);
			}
			else
			{
				return string.Empty;
			}
		}

		/// <summary>
		/// Unlike GetStringCollectionForSearchObject, every value is converted to upper case.
		/// </summary>
		public override StringCollection GetStringCollectionForObject(string propName)
		{
			StringCollection retValue = new StringCollection();
			if (this.m_directoryEntry.Properties.Contains(propName))
			{
				foreach (object property in this.m_directoryEntry.Properties[propName])
				{
					retValue.Add(property.ToString().ToUpper());
				}
			}
			return retValue;
		}

		/// <summary>
		/// Same derivation as GetPrimaryGroupForSearchObject, but from the current object's
		/// primaryGroupID and objectSid.
		/// </summary>
		public override string GetPrimaryGroupForObject()
		{
			string primGrpID = this.GetStringForObject("primaryGroupID");
			string userSid = this.GetSidStringForObject("objectSid");
			String groupSid = userSid.Substring(0, userSid.LastIndexOf('-') + 1) + primGrpID;
			GlobalDirEntry gd = this.findCorrectDomainForPath(this.GetDirPathForObject());
						
			return GetPrimaryGroupForObjectHelper(primGrpID, userSid, groupSid, gd);
		}

		public override Hashtable GetChildObjectsAsHashtable(string objectPath)
		{
			Hashtable returnValue = new Hashtable();
			DirectoryEntry obEntry = null;
			try
			{
				obEntry = this.connectToADObject(objectPath);

				string[] childValues;
				foreach (DirectoryEntry childEntry in obEntry.Children)
				{
					try
					{
						childValues = new string[2];
						childValues[0] = childEntry.Name;
						String entryPath = childEntry.Path;
						childValues[1] = entryPath.Substring(entryPath.IndexOf("/", entryPath.IndexOf("//") + 2) + 1);

						returnValue.Add(childEntry.Guid, childValues);
					}
					finally
					{
						DirProvider.ReleaseComObject(childEntry);
					}
				}				
			}
			finally
			{
				DirProvider.ReleaseComObject(obEntry);
			}

			return returnValue;
		}

		/// <summary>
		/// Compares the GUIDs as strings and trims the found child's path the same way as
		/// GetChildObjectsAsHashtable; returns null when no child matches.
		/// </summary>
		public override string GetChildPath(string objectPath, Guid guid)
		{
			DirectoryEntry obEntry = null;
			try
			{
				obEntry = this.connectToADObject(objectPath);

				string dirPath;
				foreach (DirectoryEntry childEntry in obEntry.Children)
				{
					if (childEntry.Guid.ToString().Equals(guid.ToString()))
					{
						String entryPath = childEntry.Path;
						dirPath = (entryPath.Substring(entryPath.IndexOf("/", entryPath.IndexOf("//") + 2) + 1));
						return dirPath;
					}
				}
			}
			finally
			{
				DirProvider.ReleaseComObject(obEntry);
			}
			return null;
		}

		/// <summary>
		/// Counts the children by enumerating them; 0 for an object without children.
		/// </summary>
		public override int GetNumberOfChildren(string userPath)
		{
			DirectoryEntry obEntry = null;
			int retValue = 0;
			try
			{
				obEntry = this.connectToADObject(userPath);
				IEnumerator children = obEntry.Children.GetEnumerator();
				while (children.MoveNext())
				{
					retValue++;
				}
			}
			finally
			{
				DirProvider.ReleaseComObject(obEntry);
			}
			return retValue;
		}

		public override int GetPropertyCountForObject(string propName)
		{
			if (this.m_directoryEntry.Properties.Contains(propName))
			{
				return DirProviderLDAP.GetPropertyAmountPaged(this.m_directoryEntry, propName);
			}
			else
			{
				return 0;
			}
		}

		/// <summary>
		/// Goes through ToString and Convert.ToInt32, so numeric strings are accepted and
		/// non-numeric values throw FormatException; returns 0 when absent.
		/// </summary>
		public override int GetInt32ForObject(string propName)
		{
			if (this.m_directoryEntry.Properties.Contains(propName))
			{
				return Convert.ToInt32(this.m_directoryEntry.Properties[propName][0].ToString());
			}
			else
			{
				return 0;
			}
		}

		public override Guid GetUniqueIdentifierForObject()
		{
			return new Guid(this.m_directoryEntry.NativeGuid);
		}

		public override DirectoryEntry GetDirEntryForOject()
		{
			return this.m_directoryEntry;
		}
		
		/// <summary>
		/// An empty value is written as a single space. The put stays pending on the entry until
		/// CommitChangesForObject is called.
		/// </summary>
		public override void SetStringPropertyForObject(string propName, string propValue)
		{
			if (propValue.Length == 0)
			{
				this.m_directoryEntry.Invoke("put", new object[]{propName, " "});
			}
			else
			{
				this.m_directoryEntry.Invoke("put", new object[]{propName, propValue});
			}
		}

		public override void CommitChangesForObject()
		{
			this.m_directoryEntry.CommitChanges();			
		}

		#endregion


		#region some helper functions

		/// <summary>
		/// Clears the lock through the native ADSI user and SetInfo; does nothing when no current
		/// object is set.
		/// </summary>
		public override void UnlockUserAccount()
		{
			if (this.m_directoryEntry != null)
			{
				vActiveDs.IADsUser user = (vActiveDs.IADsUser)this.m_directoryEntry.NativeObject;
				user.IsAccountLocked = false;
				user.SetInfo();
			}
		}

		
		/// <summary>
		/// Plain LDAP bind, with the domain chosen by path when routing is on.
		/// </summary>
		private DirectoryEntry connectToADObject(string dirPath)
		{
			return this.connectToADObject(dirPath, false);
		}

		
		/// <summary>
		/// Selects m_currentGlobalDir: the main domain for a global catalog bind, the domain owning
		/// dirPath when routing is on, and otherwise the current entry is left as it is. A failed
		/// bind throws an ApplicationException listing the server errors. A successful bind still
		/// reports earlier bad servers as a warning.
		/// </summary>
		private DirectoryEntry connectToADObject(string dirPath, bool toGlobalCatalog)
		{
			if (toGlobalCatalog)
			{
				this.m_currentGlobalDir = this.m_mainGlobalDir;
			}
			else if (this.m_useGlobalCatalog)
			{
				this.m_currentGlobalDir = this.findCorrectDomainForPath(dirPath);
			}

			DirectoryEntry returnValue;
			bool connectedToAD = DirProviderLDAP.connectToADObject(this.m_currentGlobalDir, toGlobalCatalog, dirPath, out returnValue);

			if (!connectedToAD)
			{
				throw new ApplicationException("Error connect to DirPath: " + dirPath + Environment.NewLine + DirProvider.connectToADExceptionBuilder(this.m_currentGlobalDir));
			}

			if (this.m_currentGlobalDir.BadServerExceptions.Count > 0)
			{
				this.m_errorHandler.ThrowException(CustomExceptionType.Warning, "Error with Dir-Server(s)", DirProvider.connectToADExceptionBuilder(this.m_currentGlobalDir));
			}

			return returnValue;
		}

		/// <summary>
		/// Returns the first listed domain whose mapping path, cut out of the upper-cased dirPath,
		/// leaves no "DC=". Example: "CN=u1,OU=X,DC=CHILD,DC=CORP" minus "DC=CHILD,DC=CORP" leaves
		/// "CN=u1,OU=X,", so that domain matches. With routing off it returns the main domain; with
		/// nothing matching it throws.
		/// </summary>
		private GlobalDirEntry findCorrectDomainForPath(string dirPath)
		{
			if (!this.m_useGlobalCatalog)
			{
				return this.m_mainGlobalDir;
			}
			else
			{
				string tmpPath = dirPath.ToUpper();
				foreach (GlobalDirEntry gd in this.m_globalDirList)
				{
					if (tmpPath.Replace(gd.DirMappingPath.ToUpper(), string.Empty).IndexOf(DirProviderLDAP.DOMAIN_DELIMITER) < 0)
					{
						return gd;
					}
				}

				// an object could be in the dir root of a child domain and wound not be caught in the foreach loop above
				// what we need now is to check the domain localy on MainDomain CG-Server to see whether this object really 
				// exists in the Dir Root
				if (tmpPath.Replace(this.m_mainGlobalDir.DirMappingPath.ToUpper(), string.Empty).IndexOf(DirProviderLDAP.DOMAIN_DELIMITER) < 0)
				{
					return this.m_mainGlobalDir;
				}

				throw new ApplicationException("No matching domain found." + Environment.NewLine + "DirPath: " + dirPath);
			}
		}
		
		/// <summary>
		/// Makes forDirEntry the current domain before binding, so later calls without their own
		/// domain choice use it too.
		/// </summary>
		private DirectoryEntry connectToADObject(Guid objectGuid, GlobalDirEntry forDirEntry)
		{
			this.m_currentGlobalDir = forDirEntry;
			DirectoryEntry returnValue;
			bool connectedToAD = DirProviderLDAP.connectToADObject(this.m_currentGlobalDir, false, "<GUID=" + objectGuid.ToString() + ">", out returnValue);

			if (!connectedToAD)
			{
				throw new ApplicationException("Error connect to Guid: " + objectGuid.ToString() + Environment.NewLine + DirProvider.connectToADExceptionBuilder(this.m_currentGlobalDir));
			}

			if (this.m_currentGlobalDir.BadServerExceptions.Count > 0)
			{
				this.m_errorHandler.ThrowException(CustomExceptionType.Warning, "Error with Dir-Server(s)", DirProvider.connectToADExceptionBuilder(this.m_currentGlobalDir));
			}

			return returnValue;
		}

		/// <summary>
		/// With routing off, the SID is bound on whatever m_currentGlobalDir already holds.
		/// </summary>
		private DirectoryEntry connectToADObject(SecurityIdentifier objectSid)
		{
			if (this.m_useGlobalCatalog)
			{
				this.m_currentGlobalDir = this.findCorrectDomainForSid(objectSid);
			}

			DirectoryEntry returnValue;
			bool connectedToAD = DirProviderLDAP.connectToADObject(this.m_currentGlobalDir, false, "<SID=" + objectSid.ToString() + ">", out returnValue);

			if (!connectedToAD)
			{
				throw new ApplicationException("Error connect to Sid: " + objectSid.ToString() + Environment.NewLine + DirProvider.connectToADExceptionBuilder(this.m_currentGlobalDir));
			}

			if (this.m_currentGlobalDir.BadServerExceptions.Count > 0)
			{
				this.m_errorHandler.ThrowException(CustomExceptionType.Warning, "Error with Dir-Server(s)", DirProvider.connectToADExceptionBuilder(this.m_currentGlobalDir));
			}

			return returnValue;
		}

		/// <summary>
		/// Picks the first listed domain whose domain SID equals the object's domain part, then the
		/// main domain, and throws when neither matches.
		/// </summary>
		private GlobalDirEntry findCorrectDomainForSid(SecurityIdentifier objectSid)
		{
			if (!this.m_useGlobalCatalog)
			{
				return this.m_mainGlobalDir;
			}
			else
			{
				foreach (GlobalDirEntry gd in this.m_globalDirList)
				{
					if (objectSid.IsEqualDomainSid(gd.DomainSid))
					{
						return gd;
					}
				}

				// an object could be in the dir root of a child domain and wound not be caught in the foreach loop above
				// what we need now is to check the domain localy on MainDomain CG-Server to see whether this object really 
				// exists in the Dir Root
				if (objectSid.IsEqualDomainSid(this.m_mainGlobalDir.DomainSid))
				{
					return this.m_mainGlobalDir;
				}

				throw new ApplicationException("No matching domain found." + Environment.NewLine + "Object Sid: " + objectSid.ToString());
			}
		}

		/// <summary>
		/// Bind or reuse the entry, then derive each flag from userAccountControl, pwdLastSet,
		/// badPwdCount, lockoutTime, accountExpires and optionally the DACL. Each risky read has
		/// its own try, so one unreadable attribute leaves its output at the default (0, false or
		/// DateTime.MaxValue) instead of aborting. Only an entry bound here is released.
		/// </summary>
		private void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out long pwdLastSet, out int badPwdCount, out bool pwdNeverExpires,
			out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out DateTime accountExpiresUTC, out bool cannotChangePwd, bool useCurrentObject, bool cannotChangePwdCheck)
		{
			int userAccountControl = 0;
			DirectoryEntry obEntry = null;
			long pwdLastSetAsLong = 0;
			badPwdCount = 0;
			accountExpiresUTC = DateTime.MaxValue;

			try
			{
				if (useCurrentObject)
				{
					obEntry = this.m_directoryEntry;
				}
				else
				{
					obEntry = this.connectToADObject(userDirPath);
				}

				try
				{
					// m_currentGlobalDir is the domain chosen by the bind just above, or the one
					// left by SetDirObject when useCurrentObject is true.
					maxPwdAge = this.m_currentGlobalDir.MaxPwdAge;
				}
				catch (Exception exc)
				{
					maxPwdAge = 0;
					this.m_errorHandler.ThrowException(CustomExceptionType.Warning, exc, "Unable to initialize MaxPwdAge from Domain", "domain: " + this.MainDomain.DirRootPath + "\nmake sure, your ldap account have sufficient rights, " +
						"or configure maximum password age in prileno.config!");                    
				}

				// AD large-integer times count 100-ns ticks from 1601-01-01 UTC; adding this
				// date's .NET ticks turns them into DateTime ticks.
				DateTime dtPwdLastSetOffset = new DateTime(1601, 1, 1, 0, 0, 0, 0, DateTimeKind.Utc);
				
				try
				{
					if (obEntry.Properties["pwdLastSet"] != null && obEntry.Properties["pwdLastSet"].Count > 0)
						pwdLastSetAsLong = ConvertLargeIntToLong(obEntry.Properties["pwdLastSet"][0]);
				}
				catch (Exception exc)
				{
					TraceHelper.Write("ConvertLargeIntToLong", exc);
				}

				try
				{
					if (obEntry.Properties["badPwdCount"] != null && obEntry.Properties["badPwdCount"].Count > 0)
						badPwdCount = (int)obEntry.Properties["badPwdCount"][0];
				}
				catch (Exception exc)
				{
					TraceHelper.Write("badPwdCount", exc);
				}

				// Example: raw pwdLastSet 0, or an unreadable value, gives pwdLastSet 0, which
				// then makes mustSetNextLogon true unless the password never expires.
				if (pwdLastSetAsLong > 0)
				{
					pwdLastSet = pwdLastSetAsLong + dtPwdLastSetOffset.Ticks;
				}
				else
				{
					pwdLastSet = 0;
				}
				
				// A missing userAccountControl leaves 0, so all three flags derived from it read
				// false.
				if (obEntry.Properties["userAccountControl"] != null && obEntry.Properties["userAccountControl"].Count > 0)
				{
					userAccountControl = (int)obEntry.Properties["userAccountControl"][0];	
				}

				pwdNeverExpires = ((ADS_UF_DONT_EXPIRE_PASSWD & userAccountControl) > 0);
				mustSetNextLogon = (pwdLastSet == 0 && !pwdNeverExpires);

				accountDisabled = ((ADS_UF_ACCOUNTDISABLE & userAccountControl) > 0);
				cannotChangePwd = false;

				// determine whether user can change password by the reg. mode
				if (cannotChangePwdCheck)
				{
					try
					{
						//Call get_ntSecurityDescriptor method
						vActiveDs.SecurityDescriptor objSecurityDescriptor = (vActiveDs.SecurityDescriptor)((vActiveDs.IADsUser)obEntry.NativeObject).Get("ntSecurityDescriptor");

						//Get the Discretionary ACL
						vActiveDs.IADsAccessControlList objAccessControlList = (vActiveDs.IADsAccessControlList)objSecurityDescriptor.DiscretionaryAcl;

						//Initialize ACEs needed
						bool everyoneHasDenyChangePwdAce = false;
						bool selfHasDenyChangePwdAce = false;

						foreach (vActiveDs.IADsAccessControlEntry objAccessControlEntry in objAccessControlList)
						{
							if ((objAccessControlEntry.ObjectType != null) && (objAccessControlEntry.ObjectType.ToUpper().Equals(DirProviderLDAP.CHANGE_PASSWORD_GUID)))
							{
								if (objAccessControlEntry.Trustee.Equals("Everyone") && (objAccessControlEntry.AceType == DirProviderLDAP.ADS_ACETYPE_ACCESS_DENIED_OBJECT))
								{
									everyoneHasDenyChangePwdAce = true;
								}

								if (objAccessControlEntry.Trustee.Equals("NT AUTHORITY\\SELF") && (objAccessControlEntry.AceType == DirProviderLDAP.ADS_ACETYPE_ACCESS_DENIED_OBJECT))
								{
									selfHasDenyChangePwdAce = true;
								}
							}
						}

						// True only when both deny ACEs were found; one of them alone leaves
						// cannotChangePwd false.
						if (everyoneHasDenyChangePwdAce && selfHasDenyChangePwdAce != false)
						{
							cannotChangePwd = true;
						}
						else
						{
							cannotChangePwd = false;
						}
					}
					catch (Exception exc)
					{
						this.m_errorHandler.ThrowException(CustomExceptionType.Warning, exc, "Problem to determine NT Security Flags for user.", "Make sure, the properties are well set and your ldap service account has sufficient rights.");
						cannotChangePwd = false;
					}
				}

				// find out whether account is locked-out (with time-based remedy) or not
				DateTime nowUTC = this.m_currentGlobalDir.CurrentADTimeUTC;
				accountLockedOut = false;
				try
				{
					if (obEntry.Properties.Contains("lockoutTime"))
					{
						long lockoutTimeLong = 0;
						if (obEntry.Properties["lockoutTime"].Count > 0)
						{
							lockoutTimeLong = ConvertLargeIntToLong(obEntry.Properties["lockoutTime"][0]);
						}

						if (lockoutTimeLong > 0) // if null, user isnt locked out!
						{
							// offset = lockoutTime + Duration. If Duration is 0, remain locked out
							long lockoutDuration = this.m_currentGlobalDir.AccountLockedOutDuration; 
							DateTime lockedOutUntilWithDurationOffset =
								(new DateTime(lockoutTimeLong + dtPwdLastSetOffset.Ticks, DateTimeKind.Utc)).AddSeconds(this.m_currentGlobalDir.AccountLockedOutDuration);

							if (lockedOutUntilWithDurationOffset > nowUTC || lockoutDuration == 0)
							{
								accountLockedOut = true;
							}
						}
					}
				}
				catch (Exception exc)
				{
					this.m_errorHandler.ThrowException(CustomExceptionType.Warning, exc, "unable to calculate locked out state", "domain: " + this.MainDomain.DirRootPath + "\nmake sure, your ldap account have sufficient rights to read lockoutDuration!");
				}

				// find out whether account is expired or not
				accountExpired = false;
				// accountExpires of 0 or long.MaxValue means never; other values become
				// accountExpiresUTC and mark the account expired once that time is earlier than
				// the domain's current time.
				try
				{
					if (obEntry.Properties.Contains("accountExpires"))
					{
						long accountExpiresLong = 0;
						if (obEntry.Properties["accountExpires"].Count > 0)
						{
							accountExpiresLong = ConvertLargeIntToLong(obEntry.Properties["accountExpires"][0]);
						}

						if (accountExpiresLong > 0 && accountExpiresLong != DirProviderLDAP.ACCOUNT_NEVER_EXPIRE_TIME)
						{
							// ValueCheck: Possibly means the date is MaxDateValue
							if ((accountExpiresLong + dtPwdLastSetOffset.Ticks) < (DateTime.MaxValue.Ticks))
							{
								// The sum is compared with DateTime.MaxValue.Ticks first, because
								// a larger tick count would make the DateTime constructor throw.
								accountExpiresUTC = new DateTime(accountExpiresLong + dtPwdLastSetOffset.Ticks, DateTimeKind.Utc);

								if (accountExpiresUTC < nowUTC)
								{
									accountExpired = true;
								}
							}
						}
					}
				}
				catch (Exception exc)
				{
					TraceHelper.Write(exc);
				}

			}
			finally
			{
				// The current object belongs to SetDirObject's caller, so it is released only when
				// it was bound in this call.
				if (obEntry != null && !useCurrentObject)
				{
					DirProvider.ReleaseComObject(obEntry);
				}
			}
		}

		/// <summary>
		/// Resolves the group's distinguished name, caching it in the shared static table under
		/// "root;ID", e.g. "DC=CORP;600". Reads are done without the lock, while the add is locked
		/// and skipped if another thread added the key first. A failed bind returns "" and caches
		/// nothing.
		/// </summary>
		private static string GetPrimaryGroupForObjectHelper(string primGrpID, string userSid, string groupSid, GlobalDirEntry gd)
		{			
			string cacheKey = gd.DirRootPath + ";" + primGrpID;
			object cachedValue = GlobalDirEntry.m_PrimaryGroupsTable[cacheKey];
			if (cachedValue != null)
			{
				return (string)cachedValue;
			}


			DirectoryEntry obEntry = null;
			try
			{
				if (connectToADObject(gd, false, "<SID=" + groupSid + ">", out obEntry))
				{
					string distingName = DirProvider.ConvertDirPathSpezialCharacters(obEntry.Properties["distinguishedName"][0].ToString());

					lock (GlobalDirEntry.m_PrimaryGroupsTable.SyncRoot)
					{
						if (!GlobalDirEntry.m_PrimaryGroupsTable.Contains(cacheKey))
						{
							GlobalDirEntry.m_PrimaryGroupsTable.Add(cacheKey, distingName);
						}
					}
					return distingName;
				}
			}
			finally
			{
				DirProvider.ReleaseComObject(obEntry);
			}

			return string.Empty;
		}


		/// <summary>
		/// Joins the ADSI HighPart and LowPart into one 64-bit value; LowPart goes through uint so
		/// that its sign bit is not spread. Example: HighPart 1 and LowPart -1 give 4294967296 +
		/// 4294967295 = 8589934591.
		/// </summary>
		public static long ConvertLargeIntToLong(object property)
		{
			long retValue;
			vActiveDs.LargeIntegerClass t = (vActiveDs.LargeIntegerClass)System.Runtime.InteropServices.Marshal.CreateWrapperOfType(property, typeof(vActiveDs.LargeIntegerClass));
			retValue = (long)t.HighPart << 32;
			retValue = retValue + (uint)t.LowPart;
			System.Runtime.InteropServices.Marshal.ReleaseComObject(t);
			return retValue;
		}

		internal static bool connectToADObject(GlobalDirEntry gdEntry, bool toGlobalCatalog, string dirPath, out DirectoryEntry dirEntry)
		{
			return connectToADObject(gdEntry, toGlobalCatalog, dirPath, out dirEntry, false);
		}

		/// <summary>
		/// Tries gdEntry.CurrentServer. On failure SetNextBadServer records the error and moves on,
		/// and the loop ends when it returns false or a bind succeeds. userCheck changes the
		/// authentication choice and stops at once on an unknown user or bad password. The out
		/// entry stays null on failure.
		/// </summary>
		internal static bool connectToADObject(GlobalDirEntry gdEntry, bool toGlobalCatalog, string dirPath, out DirectoryEntry dirEntry, bool userCheck)
		{
			bool retry = true;
			string serverPrefix;

			if (toGlobalCatalog)
			{
				serverPrefix = DirProviderLDAP.PREFIX_GC;
			}
			else
			{
				serverPrefix = DirProviderLDAP.PREFIX_LDAP;
			}
	
			dirEntry = null;
			do
			{
				try
				{
					DirAuthType authType;
					
					// For a user check, integrated authentication is replaced by name and password
					// with encryption; any other mode becomes plain name and password.
					if (userCheck)
					{
						if (gdEntry.DirAuthType == DirAuthType.Integrated)
						{
							// it is not possible for a user to auth with NTLM via TCP/IP, 
							// so auth with username and password instead.
							authType = DirAuthType.NamePwdSSL;
						}
						else
						{
							authType = DirAuthType.NamePwd;
						}
					}
					else
					{
						authType = gdEntry.DirAuthType;
					}

					DirectoryEntry obEntry;
					switch (authType)
					{
						case DirAuthType.NamePwd:
							obEntry = new DirectoryEntry(serverPrefix + gdEntry.CurrentServer + "/" + dirPath, gdEntry.DirUser, SecureStringConvert.SecureStrToString(gdEntry.DirPassword));
							break;

						case DirAuthType.NamePwdSSL:
							obEntry = new DirectoryEntry(serverPrefix + gdEntry.CurrentServer + "/" + dirPath, gdEntry.DirUser, SecureStringConvert.SecureStrToString(gdEntry.DirPassword), AuthenticationTypes.Encryption);
							break;

						case DirAuthType.Integrated:
							obEntry = new DirectoryEntry(serverPrefix + gdEntry.CurrentServer + "/" + dirPath, null, null, AuthenticationTypes.Secure);
							break;

						default:
							obEntry = new DirectoryEntry(serverPrefix + gdEntry.CurrentServer + "/" + dirPath);
							break;
					}

					// throws an Exception if no binding could be done with the Directory Server.
					// only way to get a valid binding is to access a Property.
					Guid testGuid = new Guid(obEntry.NativeGuid); 
					// The entry is handed out only after the NativeGuid read above has forced a
					// bind; the caller owns and must release it.
					dirEntry = obEntry;
					return true;
				}
				catch (COMException exc)
				{
					// A rejected user credential is not a server fault, so it ends the loop
					// without marking the server bad.
					if (userCheck && exc.ErrorCode == DirProviderLDAP.COM_HRESULT_LOGON_UNKNOWN_USER_OR_BAD_PWD)
						retry = false;
					else if(!gdEntry.SetNextBadServer(exc))
						retry = false; 
				}
				catch (Exception exc)
				{
					if (!gdEntry.SetNextBadServer(exc))
						retry = false;
				}

			} while (retry);

			return false;
		}

		/// <summary>
		/// Counts multi-valued attribute values in windows of 500 by refreshing the cache with a
		/// range request named for member, e.g. "member;range=0-499", then "member;range=500-999".
		/// After each refresh, the count of propName is added. The loop stops when a window returns
		/// fewer than 500 values or the refresh throws. Example: 1200 values give 500, 500 and 200,
		/// for 1200.
		/// </summary>
		private static int GetPropertyAmountPaged(DirectoryEntry entry, string propName)
		{
			if (entry.Properties[propName].Count < 0)
			{
				return 0;
			}
			else
			{
				int totalCount = 0;
				int count = 0;
				do
				{
					try
					{
						//use multi-valued attribute bundling of AD and paging
						entry.RefreshCache(new string[] { String.Format("member;range={0}-{1}", totalCount, totalCount + 499) });

						//get current number of values
						count = entry.Properties[propName].Count;
						totalCount += count;
					}
					catch (Exception exc)
					{
						TraceHelper.Write("entry.RefreshCache", exc);
						count = 0;
					}
				}
				while (count == 500);

				return totalCount;
			}
		}
		#endregion
	}
}
