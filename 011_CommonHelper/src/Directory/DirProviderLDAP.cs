using System;
using System.Collections;
using System.Collections.Specialized;
using System.Windows.Forms;
using System.DirectoryServices;
using System.IO;
using System.Xml;
using System.Security;
using System.Security.Principal;
using CommonHelper.Helper;

namespace CommonHelper.Directory
{
	/// <summary>
	///  LDAP Providerklasse für den Zugriff auf ein OpenLdap-Verzeichnis oder einen Windows Active Directory-Server.<br/>
	/// </summary>
	public class DirProviderLDAP : DirProvider
	{
        # region Konstanten
        /// <summary>
        /// Flag für ein deaktiviertes Benutzerkonto.
        /// </summary>
        public const int ADS_UF_ACCOUNTDISABLE = 0x00000002;

        /// <summary>
        /// Active Directory für ein locked out user.
        /// </summary>
        public const int ADS_UF_LOCKOUT = 0x00000010;

        /// <summary>
        /// Flag für ein nicht ablaufendes Password bei Active Directory.
        /// </summary>
        private const int ADS_UF_DONT_EXPIRE_PASSWD = 0x00010000;

        /// <summary>
        /// Active Directory für PasswordCanNotChange.
        /// </summary>
        private const int ADS_UF_PASSWD_CANT_CHANGE = 0x00000040;

        private const int ADS_ACETYPE_ACCESS_DENIED_OBJECT = 0x6;

        private const string CHANGE_PASSWORD_GUID = "{AB721A53-1E2F-11D0-9819-00AA0040529B}";

        /// <summary>
        /// Wert für ein nie ablaufendes Benutzerkonto.
        /// </summary>
        private const long ACCOUNT_NEVER_EXPIRE_TIME = 9223372036854775807;

        /// <summary>
        /// <para>
        /// "An attempt was made to specify a non-trivial password when changing or creating a password;
        /// the optional extended error string will identify the specific password error."
        /// </para>
        /// </summary>
        private const int COM_HRESULT_PWDCHANGE_PWDPOLICY_NOT_OK = -2147022651;

        /// <summary>
        /// <para>
        /// "The server must want users to have a reasonable password before allowing them to use a particular API."
        /// "The password provided by the client doesn't meet these requirements."
        /// "This error is particular to the OpenLDAP software and may not be meaningful in other contexts."
        /// </para>
        /// </summary>
        private const int COM_HRESULT_PWDCHANGE_NETWORK_PWD_NOT_OK = -2147024810;

        /// <summary>
        /// <para>
        /// u.a. wrong password
        /// </para>
        /// </summary>
        private const int COM_HRESULT_LOGON_UNKNOWN_USER_OR_BAD_PWD = -2147023570;

        /// <summary>Prefix für den LDAP-Zugriff.</summary>
        internal const string PREFIX_LDAP = "LDAP://";

        /// <summary>Prefix für den WinNT-Zugriff.</summary>
        internal const string PREFIX_WINNT = "WinNT://";

        /// <summary>Prefix für den Zugriff auf den Global Catalog.</summary>
        internal const string PREFIX_GC = "GC://";

        /// <summary>Kennung einer Domänenkomponente im DirPath.</summary>
        internal const string DOMAIN_DELIMITER = "DC=";

        /// <summary>Name des RootDSE Eintrags.</summary>
        internal const string ROOTDSE = "rootDSE";
        #endregion // Konstanten

        #region Variablen
        /// <summary>DirectoryEntry für das Arbeiten auf einem Verzeichnisserver toplevel.</summary>
        private DirectoryEntry m_directoryEntry;

        /// <summary>SearchResultCollection für Suchresultate.</summary>
        private SearchResultCollection m_objSearchResult;

        /// <summary>SearchResult für den ersten Suchtreffer</summary>
        private SearchResult m_objSearchResultOne;

        /// <summary>Indes des Aktuellen Suchergebnisses, beginnend mit 1.</summary>
        private int m_currentSearchResultIndex;

        /// <summary>Säumige Größe für die Anzahl zurückgegebener Ergebnisse.</summary>
        private int m_NewSizeLimit;

        /// <summary>Flag, ob benutzt wird.</summary>
        private bool m_useGlobalCatalog;

        /// <summary>Liste der Domänen im gleichen Forrest.</summary>
        private ArrayList m_globalDirList;
        #endregion // Variablen

        #region Konstruktoren
        /// <summary>
		/// Erzeugt eine DirProvider mit integrierter Authentifizierung und Default DirMapping für einen local Server.
        /// </summary>
        /// <param name="ldapServer">Name oder IP Adresse des OpenLDAP Verzeichnisservers.</param>
		public DirProviderLDAP( string ldapServer )
		{
			StringCollection tmpCol = new StringCollection();
			tmpCol.Add( ldapServer );
			initProvider( tmpCol, new StringCollection(), false, 0, DirAuthType.Integrated, 0, string.Empty, string.Empty, new SecureString(), null, string.Empty, string.Empty, string.Empty, null, new DirProvInit_Struct() );
		}

		/// <summary>
        /// Erzeugt eine DirProvider mit Authentifizierung über User und Passwort und Default DirMapping für einen local Server.
        /// </summary>
        /// <param name="ldapServer">Name oder IP Adresse des OpenLDAP Verzeichnisservers.</param>
        /// <param name="ldapUser">User für den Zugriff auf den Verzeichnisserver.</param>
        /// <param name="ldapPwd">Passwort für den Zugriff auf den Verzeichnisserver.</param>
        public DirProviderLDAP( string ldapServer, string ldapUser, SecureString ldapPwd )
        {
            StringCollection tmpCol = new StringCollection();
            tmpCol.Add( ldapServer );
            initProvider( tmpCol, new StringCollection(), false, 0, DirAuthType.NamePwd, 0, string.Empty, ldapUser, ldapPwd, null, string.Empty, string.Empty, string.Empty, null, new DirProvInit_Struct() );
        }

        /// <summary>
        /// Erzeugt eine DirProvider mit verwendter Authentifizierungsmethode, User und Passwort.
        /// </summary>
        /// <param name="ldapServer">MUß Authentifizierung.</param>
        /// <param name="ldapServerFailover">MUß Authentifizierung.</param>
        /// <param name="loadBalanced">MUß Authentifizierung.</param>
        /// <param name="authType">MUß Authentifizierung.</param>
        /// <param name="maxPwdAge">Maximales Passwordalter, bei 0 kann der Server befragt werden. if maxPwdAge = 0 then check root</param>
        /// <param name="ldapRoot">Kann NULL sein, wenn der Server im Attribut ldapServer eine Basisebene angegeben hat.</param>
        /// <param name="ldapUser">MUß Authentifizierung.</param>
        /// <param name="ldapPwd">MUß Authentifizierung.</param>
        /// <param name="initData">Datenstrucktur um die Initialisierung zu beschleunigen.</param>
        public DirProviderLDAP( StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, DirProvInit_Struct initData )
		{
            initProvider( ldapServer, ldapServerFailover, loadBalanced, 0, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, null, string.Empty, string.Empty, string.Empty, null, initData );
		}

        /// <summary>
        /// Erzeugt eine DirProvider mit verwendter Authentifizierungsmethode, User und Passwort.
        /// </summary>
        /// <param name="ldapServer">MUß Authentifizierung.</param>
        /// <param name="ldapServerFailover">MUß Authentifizierung.</param>
        /// <param name="loadBalanced">MUß Authentifizierung.</param>
        /// <param name="authType">MUß Authentifizierung.</param>
        /// <param name="maxPwdAge">Maximales Passwordalter, bei 0 kann der Server befragt werden. if maxPwdAge = 0 then check root</param>
        /// <param name="ldapRoot">Kann NULL sein, wenn der Server im Attribut ldapServer eine Basisebene angegeben hat.</param>
        /// <param name="ldapUser">MUß Authentifizierung.</param>
        /// <param name="ldapPwd">MUß Authentifizierung.</param>
        public DirProviderLDAP( StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd )
        {
            initProvider( ldapServer, ldapServerFailover, loadBalanced, 0, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, null, string.Empty, string.Empty, string.Empty, null, new DirProvInit_Struct() );
        }

        /// <summary>
        /// Erzeugt eine DirProvider mit verwendter Authentifizierungsmethode, User und Passwort sowie den Domänen, die sich in einem Forrest befinden.
        /// </summary>
        /// <param name="ldapServer">MUß Authentifizierung.</param>
        /// <param name="ldapServerFailover">MUß Authentifizierung.</param>
        /// <param name="loadBalanced">MUß Authentifizierung.</param>
        /// <param name="authType">MUß Authentifizierung.</param>
        /// <param name="maxPwdAge">Maximales Passwordalter, bei 0 kann der Server befragt werden. if maxPwdAge = 0 then check root</param>
        /// <param name="ldapRoot">Kann NULL sein, wenn der Server im Attribut ldapServer eine Basisebene angegeben hat.</param>
        /// <param name="ldapUser">MUß Authentifizierung.</param>
        /// <param name="ldapPwd">MUß Authentifizierung.</param>
        /// <param name="globalDirList">IMMER NULL bei Kopien des Mutter DirProvider</param>
        /// <param name="initData">Datenstrucktur um die Initialisierung zu beschleunigen.</param>
        public DirProviderLDAP( StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, ArrayList globalDirList, DirProvInit_Struct initData )
		{
            initProvider( ldapServer, ldapServerFailover, loadBalanced, 0, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, globalDirList, string.Empty, string.Empty, string.Empty, null, initData );
		}

        /// <summary>
        /// Erzeugt eine DirProvider mit verwendter Authentifizierungsmethode, User und Passwort sowie den Domänen, die sich in einem Forrest befinden.
        /// </summary>
        /// <param name="ldapServer">MUß Authentifizierung.</param>
        /// <param name="ldapServerFailover">MUß Authentifizierung.</param>
        /// <param name="loadBalanced">MUß Authentifizierung.</param>
        /// <param name="authType">MUß Authentifizierung.</param>
        /// <param name="maxPwdAge">Maximales Passwordalter, bei 0 kann der Server befragt werden. if maxPwdAge = 0 then check root</param>
        /// <param name="ldapRoot">Kann NULL sein, wenn der Server im Attribut ldapServer eine Basisebene angegeben hat.</param>
        /// <param name="ldapUser">MUß Authentifizierung.</param>
        /// <param name="ldapPwd">MUß Authentifizierung.</param>
        /// <param name="globalDirList">IMMER NULL bei Kopien des Mutter DirProvider</param>
        public DirProviderLDAP( StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, ArrayList globalDirList )
        {
            initProvider( ldapServer, ldapServerFailover, loadBalanced, 0, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, globalDirList, string.Empty, string.Empty, string.Empty, null, new DirProvInit_Struct() );
        }

		/// <summary>
        /// Erzeugt eine DirProvider mit verwendter Authentifizierungsmethode, User und Passwort.
		/// </summary>
        /// <param name="ldapServer">MUß Authentifizierung.</param>
        /// <param name="ldapServerFailover">MUß Authentifizierung.</param>
        /// <param name="loadBalanced">MUß Authentifizierung.</param>
        /// <param name="badServerTimeOut">Garbage Collection Timeout für schlechte Server.</param>
        /// <param name="authType">MUß Authentifizierung.</param>
        /// <param name="maxPwdAge">Maximales Passwordalter, bei 0 kann der Server befragt werden. if maxPwdAge = 0 then check root</param>
        /// <param name="ldapRoot">Kann NULL sein, wenn der Server im Attribut ldapServer eine Basisebene angegeben hat.</param>
        /// <param name="ldapUser">MUß Authentifizierung.</param>
        /// <param name="ldapPwd">MUß Authentifizierung.</param>
        /// <param name="displayName">DisplayName für einer Gruppierung von DirProvider.</param>
        /// <param name="netbiosName">NetbiosName für einer Gruppierung von DirProvider.</param>
        /// <param name="dirMappingField">DirMappingField für Default Suchbasis bei UniqueIdentifier Suchen.</param>
        /// <param name="dirConfiguration">Kann aus Sicherheitsgründen auch NULL sein, es sollte aber gecheckt werden.</param>
        /// <param name="initData">Datenstrucktur um die Initialisierung zu beschleunigen.</param>
        public DirProviderLDAP( StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, int badServerTimeOut, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, string displayName, string netbiosName, string dirMappingField, XmlNode dirConfiguration, DirProvInit_Struct initData )
		{
			initProvider( ldapServer, ldapServerFailover, loadBalanced, badServerTimeOut, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, null, displayName, netbiosName, dirMappingField, dirConfiguration, initData );
		}

        /// <summary>
        /// Erzeugt eine DirProvider mit verwendter Authentifizierungsmethode, User und Passwort.
        /// </summary>
        /// <param name="ldapServer">MUß Authentifizierung.</param>
        /// <param name="ldapServerFailover">MUß Authentifizierung.</param>
        /// <param name="loadBalanced">MUß Authentifizierung.</param>
        /// <param name="badServerTimeOut">Garbage Collection Timeout für schlechte Server.</param>
        /// <param name="authType">MUß Authentifizierung.</param>
        /// <param name="maxPwdAge">Maximales Passwordalter, bei 0 kann der Server befragt werden. if maxPwdAge = 0 then check root</param>
        /// <param name="ldapRoot">Kann NULL sein, wenn der Server im Attribut ldapServer eine Basisebene angegeben hat.</param>
        /// <param name="ldapUser">MUß Authentifizierung.</param>
        /// <param name="ldapPwd">MUß Authentifizierung.</param>
        /// <param name="displayName">DisplayName für einer Gruppierung von DirProvider.</param>
        /// <param name="netbiosName">NetbiosName für einer Gruppierung von DirProvider.</param>
        /// <param name="dirMappingField">DirMappingField für Default Suchbasis bei UniqueIdentifier Suchen.</param>
        /// <param name="dirConfiguration">Kann aus Sicherheitsgründen auch NULL sein, es sollte aber gecheckt werden.</param>
        public DirProviderLDAP( StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, int badServerTimeOut, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, string displayName, string netbiosName, string dirMappingField, XmlNode dirConfiguration )
        {
            initProvider( ldapServer, ldapServerFailover, loadBalanced, badServerTimeOut, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, null, displayName, netbiosName, dirMappingField, dirConfiguration, new DirProvInit_Struct() );
        }

        /// <summary>
        /// Erzeugt eine DirProvider mit verwendter Authentifizierungsmethode, User, und Passwort, sowie den Domänen, die sich in einem Forrest befinden.
        /// </summary>
        /// <param name="ldapServer">MUß Authentifizierung.</param>
        /// <param name="ldapServerFailover">MUß Authentifizierung.</param>
        /// <param name="loadBalanced">MUß Authentifizierung.</param>
        /// <param name="badServerTimeOut">Garbage Collection Timeout für schlechte Server.</param>
        /// <param name="authType">MUß Authentifizierung.</param>
        /// <param name="maxPwdAge">Maximales Passwordalter, bei 0 kann der Server befragt werden. if maxPwdAge = 0 then check root</param>
        /// <param name="ldapRoot">Kann NULL sein, wenn der Server im Attribut ldapServer eine Basisebene angegeben hat.</param>
        /// <param name="ldapUser">MUß Authentifizierung.</param>
        /// <param name="ldapPwd">MUß Authentifizierung.</param>
        /// <param name="globalDirList">IMMER NULL bei Kopien des Mutter DirProvider</param>
        /// <param name="displayName">DisplayName für einer Gruppierung von DirProvider.</param>
        /// <param name="netbiosName">NetbiosName für einer Gruppierung von DirProvider.</param>
        /// <param name="dirMappingField">DirMappingField für Default Suchbasis bei UniqueIdentifier Suchen.</param>
        /// <param name="dirConfiguration">Kann aus Sicherheitsgründen auch NULL sein, es sollte aber gecheckt werden.</param>
        /// <param name="initData">Datenstrucktur um die Initialisierung zu beschleunigen.</param>
        public DirProviderLDAP( StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, int badServerTimeOut, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, ArrayList globalDirList, string displayName, string netbiosName, string dirMappingField, XmlNode dirConfiguration, DirProvInit_Struct initData )
		{
			initProvider( ldapServer, ldapServerFailover, loadBalanced, badServerTimeOut, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, globalDirList, displayName, netbiosName, dirMappingField, dirConfiguration, initData );
		}

        /// <summary>
        /// Erzeugt eine DirProvider mit verwendter Authentifizierungsmethode, User, und Passwort, sowie den Domänen, die sich in einem Forrest befinden.
        /// </summary>
        /// <param name="ldapServer">MUß Authentifizierung.</param>
        /// <param name="ldapServerFailover">MUß Authentifizierung.</param>
        /// <param name="loadBalanced">MUß Authentifizierung.</param>
        /// <param name="badServerTimeOut">Garbage Collection Timeout für schlechte Server.</param>
        /// <param name="authType">MUß Authentifizierung.</param>
        /// <param name="maxPwdAge">Maximales Passwordalter, bei 0 kann der Server befragt werden. if maxPwdAge = 0 then check root</param>
        /// <param name="ldapRoot">Kann NULL sein, wenn der Server im Attribut ldapServer eine Basisebene angegeben hat.</param>
        /// <param name="ldapUser">MUß Authentifizierung.</param>
        /// <param name="ldapPwd">MUß Authentifizierung.</param>
        /// <param name="globalDirList">IMMER NULL bei Kopien des Mutter DirProvider</param>
        /// <param name="displayName">DisplayName für einer Gruppierung von DirProvider.</param>
        /// <param name="netbiosName">NetbiosName für einer Gruppierung von DirProvider.</param>
        /// <param name="dirMappingField">DirMappingField für Default Suchbasis bei UniqueIdentifier Suchen.</param>
        /// <param name="dirConfiguration">Kann aus Sicherheitsgründen auch NULL sein, es sollte aber gecheckt werden.</param>
        public DirProviderLDAP( StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, int badServerTimeOut, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, ArrayList globalDirList, string displayName, string netbiosName, string dirMappingField, XmlNode dirConfiguration )
        {
            initProvider( ldapServer, ldapServerFailover, loadBalanced, badServerTimeOut, authType, maxPwdAge, ldapRoot, ldapUser, ldapPwd, globalDirList, displayName, netbiosName, dirMappingField, dirConfiguration, new DirProvInit_Struct() );
        }

        /// <summary>
        /// Initialisiert die LDAP Klasse. Public Konstruktoren haben als letzten optionalen Eintrag
        /// eine DirProvInit_Struct Struktur um die Initialisierung zu beschleunigen.
        /// </summary>
        private void initProvider( StringCollection ldapServer, StringCollection ldapServerFailover, bool loadBalanced, int badServerTimeOut, DirAuthType authType, int maxPwdAge, string ldapRoot, string ldapUser, SecureString ldapPwd, ArrayList globalDirList, string displayName, string netbiosName, string dirMappingField, XmlNode dirConfiguration, DirProvInit_Struct initData )
		{
            // A non-null forest list switches the provider into global catalog mode. Copies made
            // from a parent provider pass null and so stay in single-domain mode.
            if (globalDirList != null)
            {
                m_useGlobalCatalog = true;
                m_globalDirList = globalDirList;
            }
            m_DirMappingField = dirMappingField;

            // Prefilled init data takes priority over the configuration node that was passed in.
            if (initData.initialized)
            {
                m_dirConfiguration = initData._14_dirConfiguration;
            }
            else
            {
                m_dirConfiguration = dirConfiguration;
            }

			try
			{
                m_mainGlobalDir = new GlobalDirEntryLDAP( ldapRoot, authType, ldapUser, ldapPwd, ldapServer, ldapServerFailover, loadBalanced, badServerTimeOut, maxPwdAge, displayName, netbiosName, initData );
                m_currentGlobalDir = m_mainGlobalDir;
			}
            catch (Exception e)
			{
                // A failed connection does not throw out of the constructor. The error is kept in
                // InitializationException, and m_mainGlobalDir stays null.
                InitializationException = e;
                // A thread abort is not logged, because the runtime raises it again anyway.
                if (e.GetType() != typeof(System.Threading.ThreadAbortException))
                    LogError(ExceptionTypes.Error, e, "Error inizialize Directory", "");
			}
		}
		#endregion // Konstruktoren

		#region Methoden
		/// <summary>
		/// Schliesst den Provider.
		/// </summary>
		/// <returns>bool OK/ERROR Schliessen des Providers.</returns>
		public override bool closeProvider()
		{
			try
			{
                if (m_objSearchResult != null)
                {
                    m_objSearchResult.Dispose();
                    m_objSearchResult = null;
                }
                // Releases the current object. m_directoryEntry is not set to null, so later calls
                // on it need a new SetDirObject first.
                ReleaseComObject(m_directoryEntry);
				return true;
			}
			catch (Exception)
			{
				return false;
			}
		}

        /// <summary>
        /// Ermittelt die aktuelle Zeit auf dem Server. Die Zeit wird von einem übergeordneten Attibute per Konstruktor vorgegeben.
        /// </summary>
        public override DateTime CurrentADTimeUTC
        {
            get
            {
                return m_currentGlobalDir.CurrentADTimeUTC;
            }
        }

		/// <summary>
		/// Gibt den DirMappingPath der Hauptdomäne zurück.
		/// </summary>
        /// <returns>DirMappingPath der Hauptdomäne, oder null, wenn keine Hauptdomäne vorhanden ist.</returns>
		public override string DirRoot
		{
			get
			{
				if ( m_mainGlobalDir == null )
					return null;
                return m_mainGlobalDir.DirMappingPath;
			}
		}

        /// <summary>
        /// Gibt Auskunft, ob der DirProvider die DirProviders des Forrest im Hintergrund benutzt.
        /// </summary>
        public override bool UseGlobalCatalog
        {
            get
            {
                return m_useGlobalCatalog;
            }
        }

        /// <summary>
        /// Gibt das globale Verzeichnis des DirProvider zurück.
        /// </summary>
        public override GlobalDirEntry MainDomain
        {
            get { return m_mainGlobalDir; }
        }

        /// <summary>
        /// Gibt die Hauptdomäne und alle Domänen des Forrest als Liste zurück.
        /// </summary>
        public override ArrayList DomainList
        {
            get 
            {
                ArrayList tmpList = new ArrayList();
                if (m_mainGlobalDir != null)
                {
                    tmpList.Add(m_mainGlobalDir);
                }
                if (m_globalDirList != null)
                {
                    tmpList.AddRange(m_globalDirList);
                }
                return tmpList;
            }
        }

        /// <summary>
        /// Ruft den Wert ab, der die maximale Anzahl von Objekten im
        /// Ergebnissatz einer Verzeichnissuche auf dem Server festlegt.
        /// </summary>
        /// <returns>Der Wert, der die maximale Anzahl von Objekten im Ergebnissatz einer Verzeichnissuche auf dem Server festlegt.</returns>
        /// <remarks>Der Standardwert ist die Einstellung des Verzeichnisservers.</remarks>
        public int NewSizeLimit
        {
            get { return m_NewSizeLimit; }
            set { m_NewSizeLimit = value; }
        }

		/// <summary>
		/// Sucht anhand des übergebenen Suchmusters im angegebenen Einstiegpunkt nach
		/// Objekten im Verzeichnis.
		/// </summary>
		/// <param name="filter">Suchoption "attribut=value" oder "(|(&amp;(obj=cls)(attr=val))(&amp;(obj=cls)(attr=val)))"</param>
		/// <param name="searchBase">Einstiegpunkt im Baum des AD.</param>
		/// <param name="searchType">OneLevel, Base, SubTree</param>
		/// <param name="propToLoad">Attribute im AD, die zurückgeliefert werden sollen.</param>
		/// <param name="findAll">findAll, or must findOne.</param>
		/// <returns>Anzahl der angefallenen Treffer.</returns>
		public override int SearchDirObject( string filter, string searchBase, DirSearchType searchType, string[] propToLoad, bool findAll )
		{
			DirectorySearcher ds = null;
            DirectoryEntry baseEntry = null;
            int retVal = 0;
			try
            {
                // An empty search base, or the main domain root given in any letter case, searches
                // from the main root. When a forest list exists, that search goes through the
                // global catalog. Any other base is searched over plain LDAP.
                if (searchBase.Length == 0 || searchBase.ToLower().Equals(m_mainGlobalDir.DirMappingPath.ToLower()))
                {
                    baseEntry = connectToADObject(m_mainGlobalDir.DirMappingPath, m_useGlobalCatalog);
                }
                else
                {
                    baseEntry = connectToADObject(searchBase, false);
                }

                switch (searchType)
                {
                    case DirSearchType.SubTree: ds = new DirectorySearcher(baseEntry, filter, propToLoad, SearchScope.Subtree);
                        break;
                    case DirSearchType.OneLevel: ds = new DirectorySearcher(baseEntry, filter, propToLoad, SearchScope.OneLevel);
                        break;
                    case DirSearchType.Base: ds = new DirectorySearcher(baseEntry, filter, propToLoad, SearchScope.Base);
                        break;
                    default: ds = new DirectorySearcher(baseEntry, filter, propToLoad, SearchScope.Subtree);
                        break;
                }

                // newSizeLimit must be lower then 1000 and greater then 0
                if (m_NewSizeLimit > 0 && m_NewSizeLimit < 1000)
                {
                    ds.SizeLimit = m_NewSizeLimit;
                    ds.PageSize = m_NewSizeLimit;
                }
                else
                {
                    ds.SizeLimit = 0;
                    ds.PageSize = 1000;
                }
                // Results are not cached on the client, because the collection is only read
                // forward through the current index.
                ds.CacheResults = false;

                if ( findAll ) 
                {
                    // FindAll replaces the previous collection, which is disposed first.
                    // m_objSearchResultOne is cleared so the getters read from the collection.
                    if (m_objSearchResult != null)
                    {
                        m_objSearchResult.Dispose();
                        m_objSearchResult = null;
                    }
                    m_objSearchResult = ds.FindAll();
                    m_objSearchResultOne = null;
                }
                else 
                {
                    // FindOne clears the collection, because every getter checks m_objSearchResult
                    // first and a stale collection would hide the new single hit.
                    m_objSearchResultOne = ds.FindOne();
                    if (m_objSearchResult != null)
                    {
                        m_objSearchResult.Dispose();
                        m_objSearchResult = null;
                    }
                }

                if (m_objSearchResult != null)
                {
                    if (m_objSearchResult.Count > 0)
                    {
                        // The index counts from 1, so getters use index-1. With zero hits the
                        // index keeps its old value.
                        m_currentSearchResultIndex = 1;
                    }
                    retVal = m_objSearchResult.Count;
                }
                else
                {
                    m_currentSearchResultIndex = 1;
                    if (m_objSearchResultOne != null)
                        retVal = 1;
                    else
                        retVal = 0;
                }
            }
            finally
            {
                // The search base entry is released even when the search throws, since each search
                // opens a new entry.
                ReleaseComObject(baseEntry);
            }
            return retVal;
		}

        /// <summary>
        /// Setzt das aktuelle Suchobjekt auf das nächste.
        /// </summary>
        /// <returns>gibt zurück, ob es ein nächstes Objekt gibt oder nicht.</returns>
        public override bool SetNextSearchObject()
        {
            // Advances only through a collection with more than one hit. A single FindOne hit
            // never has a next object.
            if ((m_objSearchResult != null) && (m_objSearchResult.Count > 1))
            {
                if (m_currentSearchResultIndex < m_objSearchResult.Count)
                {
                    m_currentSearchResultIndex++;
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Get User Account Info
        /// </summary>
        /// <param name="userDirPath">DirPath des Users als String</param>
        /// <param name="maxPwdAge">OUT: maximales Passwortalter</param>
        /// <param name="pwdLastSet">OUT: Zeitpunkt der letzten Änderung des Passworts in Ticks</param>
        /// <param name="pwdNeverExpires"></param>
        /// <param name="mustSetNextLogon"></param>
        /// <param name="accountDisabled"></param>
        /// <param name="accountLockedOut"></param>
        /// <param name="accountExpired"></param>
        /// <param name="cannotChangePwd"></param>
        public override void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out long pwdLastSet, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd)
        {
            int badPwdCount;
            GetUserAccountInfo(userDirPath, out maxPwdAge, out pwdLastSet, out badPwdCount, out pwdNeverExpires, out mustSetNextLogon, out accountDisabled, out accountLockedOut, out accountExpired, out cannotChangePwd, false, true);
        }

        /// <summary>
        /// Get User Account Info
        /// </summary>
        /// <param name="userDirPath">DirPath des Users als String</param>
        /// <param name="maxPwdAge">OUT: maximales Passwortalter</param>
        /// <param name="pwdLastSet">OUT: Zeitpunkt der letzten Änderung des Passworts in Ticks</param>
        /// <param name="badPwdCount"></param>
        /// <param name="pwdNeverExpires"></param>
        /// <param name="mustSetNextLogon"></param>
        /// <param name="accountDisabled"></param>
        /// <param name="accountLockedOut"></param>
        /// <param name="accountExpired"></param>
        /// <param name="cannotChangePwd"></param>
        public override void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out long pwdLastSet, out int badPwdCount, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd)
        {
            GetUserAccountInfo(userDirPath, out maxPwdAge, out pwdLastSet, out badPwdCount, out pwdNeverExpires, out mustSetNextLogon, out accountDisabled, out accountLockedOut, out accountExpired, out cannotChangePwd, false, true);
        }

        /// <summary>
        /// Get User Account Info
        /// </summary>
        /// <param name="userDirPath">DirPath des Users als String</param>
        /// <param name="maxPwdAge">OUT: maximales Passwortalter</param>
        /// <param name="pwdLastSet">OUT: Zeitpunkt der letzten Änderung des Passworts in Ticks</param>
        /// <param name="pwdNeverExpires"></param>
        /// <param name="mustSetNextLogon"></param>
        /// <param name="accountDisabled"></param>
        /// <param name="accountLockedOut"></param>
        /// <param name="accountExpired"></param>
        /// <param name="cannotChangePwd"></param>
        /// <param name="cannotChangePwdCheck"></param>
        public override void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out long pwdLastSet, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd, bool cannotChangePwdCheck)
        {
            int badPwdCount;
            GetUserAccountInfo(userDirPath, out maxPwdAge, out pwdLastSet, out badPwdCount, out pwdNeverExpires, out mustSetNextLogon, out accountDisabled, out accountLockedOut, out accountExpired, out cannotChangePwd, false, cannotChangePwdCheck);
        }

        /// <summary>
        /// Get User Account Info
        /// </summary>
        /// <param name="userDirPath">DirPath des Users als String</param>
        /// <param name="maxPwdAge">OUT: maximales Passwortalter</param>
        /// <param name="pwdLastSet">OUT: Zeitpunkt der letzten Änderung des Passworts in Ticks</param>
        /// <param name="badPwdCount"></param>
        /// <param name="pwdNeverExpires"></param>
        /// <param name="mustSetNextLogon"></param>
        /// <param name="accountDisabled"></param>
        /// <param name="accountLockedOut"></param>
        /// <param name="accountExpired"></param>
        /// <param name="cannotChangePwd"></param>
        /// <param name="cannotChangePwdCheck"></param>
        public override void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out long pwdLastSet, out int badPwdCount, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd, bool cannotChangePwdCheck)
        {
            GetUserAccountInfo(userDirPath, out maxPwdAge, out pwdLastSet, out badPwdCount, out pwdNeverExpires, out mustSetNextLogon, out accountDisabled, out accountLockedOut, out accountExpired, out cannotChangePwd, false, cannotChangePwdCheck);
        }

        /// <summary>
        /// Get User Account Info for CurrentObject
        /// </summary>
        /// <param name="maxPwdAge">OUT: der aktuellen Passwordgültigkeit in Ticks</param>
        /// <param name="pwdLastSet">Der aktuelle Timestamp des Usererstellung, bzw. der letzten Änderung des Passworts in Ticks</param>
        /// <param name="pwdNeverExpires">OUT: läuft das Passwort nie ab</param>
        /// <param name="mustSetNextLogon"></param>
        /// <param name="accountDisabled"></param>
        /// <param name="accountLockedOut"></param>
        /// <param name="accountExpired"></param>
        /// <param name="cannotChangePwd"></param>
        public override void GetObjectUserAccountInfo(out int maxPwdAge, out long pwdLastSet, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd)
        {
            int badPwdCount;
            GetUserAccountInfo(string.Empty, out maxPwdAge, out pwdLastSet, out badPwdCount, out pwdNeverExpires, out mustSetNextLogon, out accountDisabled, out accountLockedOut, out accountExpired, out cannotChangePwd, true, true);
        }

        /// <summary>
        /// Get User Account Info for CurrentObject
        /// </summary>
        /// <param name="maxPwdAge">OUT: der aktuellen Passwordgültigkeit in Ticks</param>
        /// <param name="pwdLastSet">Der aktuelle Timestamp des Usererstellung, bzw. der letzten Änderung des Passworts in Ticks</param>
        /// <param name="badPwdCount"></param>
        /// <param name="pwdNeverExpires">OUT: läuft das Passwort nie ab</param>
        /// <param name="mustSetNextLogon"></param>
        /// <param name="accountDisabled"></param>
        /// <param name="accountLockedOut"></param>
        /// <param name="accountExpired"></param>
        /// <param name="cannotChangePwd"></param>
        public override void GetObjectUserAccountInfo(out int maxPwdAge, out long pwdLastSet, out int badPwdCount, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd)
        {
            GetUserAccountInfo(string.Empty, out maxPwdAge, out pwdLastSet, out badPwdCount, out pwdNeverExpires, out mustSetNextLogon, out accountDisabled, out accountLockedOut, out accountExpired, out cannotChangePwd, true, true);
        }

        /// <summary>
        /// Get User Account Info for CurrentObject
        /// </summary>
        /// <param name="maxPwdAge">OUT: der aktuellen Passwordgültigkeit in Ticks</param>
        /// <param name="pwdLastSet">Der aktuelle Timestamp des Usererstellung, bzw. der letzten Änderung des Passworts in Ticks</param>
        /// <param name="pwdNeverExpires">OUT: läuft das Passwort nie ab</param>
        /// <param name="mustSetNextLogon"></param>
        /// <param name="accountDisabled"></param>
        /// <param name="accountLockedOut"></param>
        /// <param name="accountExpired"></param>
        /// <param name="cannotChangePwd"></param>
        /// <param name="cannotChangePwdCheck"></param>
        public override void GetObjectUserAccountInfo(out int maxPwdAge, out long pwdLastSet, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd, bool cannotChangePwdCheck)
        {
            int badPwdCount;
            GetUserAccountInfo(string.Empty, out maxPwdAge, out pwdLastSet, out badPwdCount, out pwdNeverExpires, out mustSetNextLogon, out accountDisabled, out accountLockedOut, out accountExpired, out cannotChangePwd, true, cannotChangePwdCheck);
        }

        /// <summary>
        /// Get User Account Info for CurrentObject
        /// </summary>
        /// <param name="maxPwdAge">OUT: der aktuellen Passwordgültigkeit in Ticks</param>
        /// <param name="pwdLastSet">Der aktuelle Timestamp des Usererstellung, bzw. der letzten Änderung des Passworts in Ticks</param>
        /// <param name="badPwdCount"></param>
        /// <param name="pwdNeverExpires">OUT: läuft das Passwort nie ab</param>
        /// <param name="mustSetNextLogon"></param>
        /// <param name="accountDisabled"></param>
        /// <param name="accountLockedOut"></param>
        /// <param name="accountExpired"></param>
        /// <param name="cannotChangePwd"></param>
        /// <param name="cannotChangePwdCheck"></param>
        public override void GetObjectUserAccountInfo(out int maxPwdAge, out long pwdLastSet, out int badPwdCount, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd, bool cannotChangePwdCheck)
        {
            GetUserAccountInfo(string.Empty, out maxPwdAge, out pwdLastSet, out badPwdCount, out pwdNeverExpires, out mustSetNextLogon, out accountDisabled, out accountLockedOut, out accountExpired, out cannotChangePwd, true, cannotChangePwdCheck);
        }

        /// <summary>
        /// User Must Change Password at nextlogin
        /// </summary>
        /// <param name="userDirPath">DirPath des Users als String</param>
        public override void UserMustChangePasswordAtNextLogin(string userDirPath)
        {
            DirectoryEntry currentEntry = null;

            try
            {
                currentEntry = connectToADObject(userDirPath);

                // User must change passwort at next login
                currentEntry.Invoke("put", new object[2] { "pwdLastSet", 0 });
                currentEntry.CommitChanges();
            }
            finally
            {
                ReleaseComObject(currentEntry);
            }
        }

        /// <summary>
		/// Disables the user account at the provider.
		/// </summary>
        public override void DisableUserAccount(string userDirPath)
		{
            ChangeUserAccount(userDirPath, true);
        }

        /// <summary>
        /// Enables the user account at the provider.
        /// </summary>
        public override void EnableUserAccount(string userDirPath)
        {
            ChangeUserAccount(userDirPath, false);
        }

        /// <summary>
        /// Ändert den AccountDisabled Flags eines Benutzers.
        /// </summary>
        /// <param name="userDirPath">DirPath des Users als String</param>
        /// <param name="state">Status des Falgs</param>
        private void ChangeUserAccount(string userDirPath, bool state)
        {
            DirectoryEntry currentEntry = null;

            try
            {
                currentEntry = connectToADObject(userDirPath);

                vActiveDs.IADsUser objUser = (vActiveDs.IADsUser)currentEntry.NativeObject;
                objUser.AccountDisabled = state;
                // SetInfo writes the flag through ADSI. The later CommitChanges has nothing more
                // to write for that flag.
                objUser.SetInfo();

                currentEntry.CommitChanges();
            }
            finally
            {
                ReleaseComObject(currentEntry);
            }
        }
        
        /// <summary>
        /// Ergebnisabfrage für Search mit Resultaten (Einmalige Verwendung).
        /// </summary>
        /// <param name="pwdNeverExpires">AD: ist das Passwort des gesuchten Users durch Boolean ADS_UF_DONT_EXPIRE_PASSWD gesetzt.</param>
        /// <param name="accountDisabled">AD: ist das gesuchtes User-Account durch Boolean ADS_UF_ACCOUNTDISABLE gesetzt.</param>
        /// <param name="accountLockedOut">AD: ist das gesuchte User-Account durch Boolean ADS_UF_LOCKOUT gesperrt.</param>
        public override void GetSearchObjectAccountInfo( out bool pwdNeverExpires, out bool accountDisabled, out bool accountLockedOut )
        {
            // Works after a FindAll search with at least one hit or a FindOne hit. An empty
            // result makes this line throw.
            SearchResult accountResult = m_objSearchResult != null ? m_objSearchResult[m_currentSearchResultIndex-1] : m_objSearchResultOne;
            int Aval = (int) accountResult.Properties["userAccountControl"][0];
            pwdNeverExpires = (ADS_UF_DONT_EXPIRE_PASSWD & Aval) > 0;
            accountDisabled = (ADS_UF_ACCOUNTDISABLE & Aval) > 0;
            accountLockedOut = (ADS_UF_LOCKOUT & Aval) > 0;
        }

        /// <summary>
        /// Ändert das Proveiderpasswort für einen angegebenen Benutzer.
        /// </summary>
        /// <param name="user">LDAP-Pfad des Users als String</param>
        /// <param name="oldPwd">user's altes Passwort</param>
        /// <param name="newPwd">user's neues Passwort</param>
        /// <param name="errCode">Return der Fehlercodes in PwdChangeResult</param>
        /// <param name="errMessage">Return Fehlerbeschreibung im Klartext</param>
        /// <returns>Ergebnis: OK/ERROR</returns>
        public override bool ChangePassword(string user, SecureString oldPwd, SecureString newPwd, out PwdChangeResult errCode, out string errMessage)
        {
            return ChangePassword(false, user, oldPwd, newPwd, out errCode, out errMessage);
        }

        /// <summary>
        /// Setzt das Proveiderpasswort für einen angegebenen Benutzer.
        /// </summary>
        /// <param name="user">LDAP-Pfad des Users als String</param>
        /// <param name="newPwd">user's neues Passwort</param>
        /// <param name="errCode">Return der Fehlercodes in PwdChangeResult</param>
        /// <param name="errMessage">Return Fehlerbeschreibung im Klartext</param>
        /// <returns>Ergebnis: OK/ERROR</returns>
        public override bool SetPassword(string user, SecureString newPwd, out PwdChangeResult errCode, out string errMessage)
        {
            return ChangePassword(true, user, null, newPwd, out errCode, out errMessage);
        }

        /// <summary>
        /// Ändert das Proveiderpasswort für einen angegebenen Benutzer.
        /// </summary>
        /// <param name="setPwd">true: setze Passwort / false: ändere Passwort</param>
        /// <param name="user">LDAP-Pfad des Users als String</param>
        /// <param name="oldPwd">user's altes Passwort</param>
        /// <param name="newPwd">user's neues Passwort</param>
        /// <param name="errCode">Return der Fehlercodes in PwdChangeResult</param>
        /// <param name="errMessage">Return Fehlerbeschreibung im Klartext</param>
        /// <returns>Ergebnis: OK/ERROR</returns>
        private bool ChangePassword(bool setPwd, string user, SecureString oldPwd, SecureString newPwd, out PwdChangeResult errCode, out string errMessage)
        {
            DirectoryEntry currentEntry = null;
            try
            {
                currentEntry = connectToADObject(user);

                // den neuen Pwd setzen! 
                vActiveDs.IADsUser objUser = (vActiveDs.IADsUser)currentEntry.NativeObject;
                // Setting a password does not need the old one. Changing it checks the old
                // password as the user does.
                if (setPwd)
                    objUser.SetPassword(SecureStringConvert.SecureStrToString(newPwd));
                else
                    // ändern mit der Klasse IADsUser.ChangePassword ( für alle User möglich )
                    objUser.ChangePassword(SecureStringConvert.SecureStrToString(oldPwd), SecureStringConvert.SecureStrToString(newPwd));

                errCode = PwdChangeResult.Successfully;
                errMessage = "";

                return true;
            }
            catch (System.Runtime.InteropServices.COMException ex)
            {
                // export message
                errMessage = ex.Message;

                // default: unknown error
                switch (ex.ErrorCode)
                {
                    // This result code maps to OldPwdWrong.
                    case COM_HRESULT_PWDCHANGE_NETWORK_PWD_NOT_OK://-2147024810:
                        // <summary>ERROR_INVALID_PASSWORD</summary>
                        errCode = PwdChangeResult.OldPwdWrong;
                        break;
                    case COM_HRESULT_PWDCHANGE_PWDPOLICY_NOT_OK://-2147022651:
                        // <summary>ERROR_PASSWORD_RESTRICTION</summary>
                        errCode = PwdChangeResult.PolicyNotOk;
                        break;
                    default:
                        errCode = PwdChangeResult.UnknownError;
                        break;
                }
                return false;
            }
            catch(UnauthorizedAccessException ex)
            {
                // no access error
                errMessage = ex.Message;
                // Lack of rights maps to CannotChange.
                errCode = PwdChangeResult.CannotChange;
                return false;
            }
            catch(Exception ex)
            {
                // default fehler...
                errMessage = ex.Message;
                errCode = PwdChangeResult.UnknownError;
                return false;
            }
            finally
            {
                ReleaseComObject(currentEntry);
                // Both SecureStrings are cleared and disposed on every path. Callers must not
                // reuse them after this call.
                if (newPwd != null) { newPwd.Clear(); newPwd.Dispose(); }
                if (oldPwd != null) { oldPwd.Clear(); oldPwd.Dispose(); }
            }
        }

        /// <summary>
		/// Löscht das aktuelle DirectoryEntry-Object vom Server.
		/// </summary>
		/// <returns>true: ok / false: error</returns>
        public override bool DeleteCurrentObject()
		{
			if ( m_directoryEntry != null )
			{
				// DeleteTree removes the object and everything below it.
				m_directoryEntry.DeleteTree();
                m_directoryEntry.CommitChanges();
			}
			else
				return false;
            ReleaseComObject(m_directoryEntry);
			return true;
		}

		/// <summary>
		/// Erstellt eine neue Organisationseinheit im gegenwärtigen Container.
		/// </summary>
		/// <param name="name">Name der neuen Organisationseinheit ohne das OU-Prefix</param>
		/// <returns>true: ok / false: error</returns>
        public override bool CreateNewOrganizationUnit(string name)
		{
			if ( m_directoryEntry != null )
			{
				DirectoryEntry newUnit = null;
                try
                {
                    // The name is given without the prefix. "OU=" is added here, and the name is
                    // not escaped.
                    newUnit = m_directoryEntry.Children.Add("OU=" + name, "organizationalUnit");
                    newUnit.CommitChanges();
                }
                finally
                {
                    ReleaseComObject(newUnit);
                }
			}
			else
				return false;
			return true;
		}

		/// <summary>
		/// Verschiebt das aktuelle DirectoryObjekt im Verzeichnis in einen anderen Container.
		/// </summary>
		/// <param name="newPath">LDAP-Pfad des neuen Containers</param>
		/// <returns>true: ok / false: error</returns>
        public override bool MoveCurrentDirectoryObject(string newPath)
		{
			if ( m_directoryEntry != null )
			{
				DirectoryEntry newEntry = null;
                try
                {
                    newEntry = connectToADObject(newPath);
                    // MoveTo acts on the current object. The entry for the target container is
                    // released afterwards.
                    m_directoryEntry.MoveTo(newEntry);
                    newEntry.CommitChanges();
                }
                finally
                {
                    ReleaseComObject(newEntry);
                }
			}
			else
				return false;
			return true;
		}

		/// <summary>
		/// Compares a username/password pair against an AD record for matching.
		/// </summary>
        /// <param name="userDirPath">LDAP-Pfad des Users</param>
        /// <param name="username">Name des zu prüfenden Users als String.</param>
		/// <param name="password">Passwort des zu prüfenden Users als String.</param>
		/// <returns>true: OK / false: ERROR</returns>
        public override bool LogonTestForUser(string userDirPath, string username, SecureString password)
        {
            GlobalDirEntry currentDir = findCorrectDomainForPath(userDirPath);
            if (currentDir != null)
            {
                DirectoryEntry ldapResult = null;
                try
                {
                    // Binds with the user's own credentials against the domain that owns the path,
                    // using a max password age of 1 so the server is not asked for it.
                    GlobalDirEntry testDir = new GlobalDirEntryLDAP(currentDir.DirMappingPath, currentDir.DirAuthType, username, password, currentDir.DirServerCollection, currentDir.DirServerFailoverCollection, currentDir.LoadBalanced, currentDir.BadServerTimeOut, 1, new DirProvInit_Struct());
                    bool result = connectToADObject(testDir, false, userDirPath, out ldapResult , true);
                    
                    // check, if there is at least 1 valid Domain Controller
                    bool validResult = true;
                    // If every server of the domain has failed, the failure comes from the servers
                    // rather than the credentials, and no logon-failure warning is logged.
                    if (currentDir.BadServerExceptions.Count == currentDir.DirServerCollection.Count)
                    {
                        validResult = false;
                    }

                    // show Message about one or more bad Domain Controller
                    if (currentDir.BadServerExceptions.Count > 0)
                    {
                        LogError(ExceptionTypes.Warning, null, "Error with Dir-Server(s)", connectToADExceptionBuilder(currentDir));
                    }

                    // create new error message, if result is not ok
                    if (!result)
                    {
                        if (validResult)
                        {
                            LogError(ExceptionTypes.Warning, null, "User logon failed", "for user: " + username + Environment.NewLine + "on Server: " + testDir.CurrentServer + Environment.NewLine + "dir path: " + userDirPath);
                        }
                    }
                    return result;
                }
                finally
                {
                    ReleaseComObject(ldapResult);
                    // The password is cleared and disposed after the test whether it succeeded or
                    // not.
                    if (password != null) { password.Clear(); password.Dispose(); } 
                }
            }
            else
            {
                // domain could not be found!
                return false;
            }
		}

        /// <summary>
        /// Lesezugriff für das aktuelle Suchobjekt.
        /// </summary>
		/// <returns>DirPath, wenn null oder leer ist, dann wurde das Objekt nicht gefunden.</returns>
        public override string GetDirPathForSearchObject()
		{
            if (m_objSearchResult != null)
            {
                return ConvertDirPathSpezialCharacters(m_objSearchResult[m_currentSearchResultIndex - 1].Path);
            }
            else if (m_objSearchResultOne != null)
            {
                return ConvertDirPathSpezialCharacters(m_objSearchResultOne.Path);
            }
            else
            {
                return null;
            }
		}

        /// <summary>
        /// Lesezugriff für die ObjectGuid des aktuellen Suchobjekts.
        /// </summary>
        /// <returns>Guid wenn vorhanden, wenn nicht Guid.Empty.</returns>
        public override Guid GetUniqueIdentifierForSearchObject()
        {
            Guid tmpGuid = Guid.Empty;
            if (m_objSearchResult != null)
            {
                // The DirectoryEntry taken from the search result is not released here.
                DirectoryEntry aEntry = m_objSearchResult[m_currentSearchResultIndex - 1].GetDirectoryEntry();
                tmpGuid = new Guid(aEntry.NativeGuid);
            }
            else if (m_objSearchResultOne != null)
            {
                DirectoryEntry aEntry = m_objSearchResultOne.GetDirectoryEntry();
                tmpGuid = new Guid(aEntry.NativeGuid);
            }
            return tmpGuid;
        }

        /// <summary>
		/// Lesezugriff für Properties in aktuellen Suchobjekt.
		/// </summary>
		/// <param name="propName">Eigenschaftsname</param>
		/// <returns>Eigenschaftswert wenn vorhanden, wenn nicht String.Empty.</returns>
        public override string GetStringForSearchObject(string propName)
		{
            if (m_objSearchResult != null && m_objSearchResult[m_currentSearchResultIndex - 1].Properties.Contains(propName))
            {
                return m_objSearchResult[m_currentSearchResultIndex - 1].Properties[propName][0].ToString();
            }
            else
            {
                if (m_objSearchResultOne != null && m_objSearchResultOne.Properties.Contains(propName))
                {
                    return m_objSearchResultOne.Properties[propName][0].ToString();
                }
				else
				{
					return String.Empty;
				}
            }
        }

        /// <summary>
        /// Lesezugriff für Properties in aktuellen Suchobjekt.
        /// </summary>
        /// <param name="propName">Eigenschaftsname</param>
        /// <returns>Eigenschaftswert wenn vorhanden, wenn nicht 0.</returns>
        public override int GetInt32ForSearchObject(string propName)
        {
            if (m_objSearchResult != null && m_objSearchResult[m_currentSearchResultIndex - 1].Properties.Contains(propName))
            {
                return Convert.ToInt32(m_objSearchResult[m_currentSearchResultIndex - 1].Properties[propName][0]);
            }
            else
            {
                if (m_objSearchResultOne != null && m_objSearchResultOne.Properties.Contains(propName))
                {
                    return Convert.ToInt32(m_objSearchResultOne.Properties[propName][0]);
                }
                else
                {
                    return 0;
                }
            }
        }

        /// <summary>
        /// Lesezugriff für Properties in aktuellen Suchobjekt.
        /// </summary>
        /// <param name="propName">Eigenschaftsname</param>
        /// <returns>Eigenschaftswert wenn vorhanden, wenn nicht null.</returns>
        public override byte[] GetByteArrayForSearchObject(string propName)
        {
            if (m_objSearchResult != null && m_objSearchResult[m_currentSearchResultIndex - 1].Properties.Contains(propName))
            {
                // Mono's DirectorySearcher hands back every value as a string (the bytes read as UTF-8)
                object value = m_objSearchResult[m_currentSearchResultIndex - 1].Properties[propName][0];
                return value as byte[] ?? System.Text.Encoding.UTF8.GetBytes(value.ToString());
            }
            else
            {
                if (m_objSearchResultOne != null && m_objSearchResultOne.Properties.Contains(propName))
                {
                    return m_objSearchResultOne.Properties[propName][0] as byte[] ?? System.Text.Encoding.UTF8.GetBytes(m_objSearchResultOne.Properties[propName][0].ToString());
                }
                else
                {
                    return null;
                }
            }
        }

        /// <summary>
		/// Liefert den string von den Werten der Eigenschaften in einer StringCollection.
		/// </summary>
		/// <param name="propName">Eigenschaftsname</param>
		/// <returns>StringCollection mit den Werten der Eigenschaften, ohne Pfade, oder String.Empty.</returns>
        public override StringCollection GetStringCollectionForSearchObject(string propName)
		{
			StringCollection tmp = new StringCollection();
            if (m_objSearchResult != null && m_objSearchResult[m_currentSearchResultIndex - 1].Properties.Contains(propName))
            {
                foreach (object obj in m_objSearchResult[m_currentSearchResultIndex - 1].Properties[propName])
                {
                    tmp.Add(obj.ToString());
                }
            }
            else
            {
                if (m_objSearchResultOne != null && m_objSearchResultOne.Properties.Contains(propName))
                {
                    foreach (object obj in m_objSearchResultOne.Properties[propName])
                    {
                        tmp.Add(obj.ToString());
                    }
                }
            }
			return tmp;
        }

        /// <summary>
        ///  Lesezugriff für PrimaryGroup des aktuellen Suchobjektes im DirProvider.<br/>
        /// </summary>
        /// <returns>string PrimaryGroup, oder String.Empty, wenn nicht vorhanden.</returns>
        /// <remarks>Nur bei Schnittstelle Directory, nicht bei Homedir.</remarks>
        public override string GetPrimaryGroupForSearchObject()
        {
            string tmpPrimaryID = GetStringForSearchObject("primaryGroupID");
            string tmpUserSidString = GetSidStringForSearchObject("objectSid");

            // cut off RId
            string tmpGroupSid = tmpUserSidString.Substring(0, tmpUserSidString.LastIndexOf('-')+1) + tmpPrimaryID;
            GlobalDirEntry gd = findCorrectDomainForPath(GetDirPathForSearchObject());
            return GetPrimaryGroupForObjectHelper(tmpPrimaryID, tmpUserSidString, tmpGroupSid, gd);
        }

        /// <summary>
        /// Lesezugriff für Properties in aktuellem bzw. zuletzt gesetzen DirectoryObjekt.
        /// </summary>
        /// <param name="propName">Eigenschaftsname</param>
        /// <returns>String oder String.Empty</returns>
        public override string GetSidStringForSearchObject(string propName)
        {
            if (m_objSearchResult != null && m_objSearchResult[m_currentSearchResultIndex - 1].Properties.Contains(propName))
            {
                return Helper.Win32API.ConvertByteToStringSid((byte[])m_objSearchResult[m_currentSearchResultIndex - 1].Properties[propName][0]);
            }
            // The single FindOne hit is used only when no collection is present. This keeps the
            // lookup consistent with how SearchDirObject clears the other field.
            if (m_objSearchResult == null && m_objSearchResultOne != null && m_objSearchResultOne.Properties.Contains(propName))
            {
                return Helper.Win32API.ConvertByteToStringSid((byte[])m_objSearchResultOne.Properties[propName][0]);
            }
            return String.Empty;
        }

        /// <summary>
        /// Ermittelt die Gesamtanzahl der angegeben Eigenschaft im
        /// aktuellen Suchergebnis.
        /// Seit 01.2010 auch für große members
        /// </summary>
        /// <param name="propName">Eigenschaftsname</param>
        /// <returns>Eigenschaftswert wenn vorhanden, wenn nicht Null.</returns>
        public override int GetPropertyCountForSearchObject(string propName)
        {
            // Uses the FindAll result if present, otherwise the single FindOne hit.
            SearchResult searchResult = m_objSearchResult != null ? m_objSearchResult[m_currentSearchResultIndex - 1] : m_objSearchResultOne;
            if (searchResult.Properties.Contains(propName))
            {
                DirectoryEntry dirEntry = null;
                try
                {
                    dirEntry = searchResult.GetDirectoryEntry();
                    return GetPropertyAmountPaged(dirEntry, propName);
                }
                finally
                {
                    ReleaseComObject(dirEntry);
                }
            }
            else
            {
                return 0;
            }
        }

        /// <summary>
		///  Lesezugriff für den DirectoryEntry aus dem AD für ein DirectoryObject.<br/>
		/// </summary>
		/// <param name="dirPath">LDAP-Zugriffspfad beginnent mit: LDAP://</param>
		/// <returns>true:ok / false:nicht gefunden oder noch nicht gesetzt.</returns>
        public override bool SetDirObject(string dirPath)
        {
            string tmpPath = dirPath;

            // Escapes every "/" as "\/" so that slashes inside names are not read as path
            // separators. The second replace reverses double escaping, so a path that was already
            // escaped keeps a single backslash.
            tmpPath = tmpPath.Replace("/", "\\/");
            tmpPath = tmpPath.Replace("\\\\/", "\\/");

            // connectToADObject throws when the bind fails, so the false return is reached only if
            // it ever returns null.
            m_directoryEntry = connectToADObject(tmpPath);
            if (m_directoryEntry != null)
                return true;
            else
                return false;
        }

        /// <summary>
		///  Lesezugriff für den DirectoryEntry aus dem AD für ein DirectoryObject.<br/>
		/// </summary>
		/// <param name="objectGuid">MS Directory Object Guid</param>
		/// <param name="forDirEntry">Domäne, in der das Objekt liegt.</param>
		/// <returns>true:ok / false:nicht gefunden oder noch nicht gesetzt.</returns>
        public override bool SetDirObject(Guid objectGuid, GlobalDirEntry forDirEntry)
        {
            m_directoryEntry = connectToADObject(objectGuid, forDirEntry);
            if (m_directoryEntry != null)
                return true;
            else
                return false;
        }

        /// <summary>
		///  Lesezugriff für den DirectoryEntry aus dem AD für ein DirectoryObject.<br/>
		/// </summary>
		/// <param name="objectSid">Windows NT Sid des Objekts</param>
		/// <returns>true:ok / false:nicht gefunden oder noch nicht gesetzt.</returns>
        public override bool SetDirObject(SecurityIdentifier objectSid)
        {
            m_directoryEntry = connectToADObject(objectSid);
            if (m_directoryEntry != null)
                return true;
            else
                return false;
        }

        /// <summary>
		/// Lesezugriff für den DirectoryPath des aktuellen DirectoryEntry.
		/// </summary>
		/// <returns>DirectoryPath wenn vorhanden, wenn nicht String.Empty.</returns>
        public override string GetDirPathForObject()
		{
			return ConvertDirPathSpezialCharacters(m_directoryEntry.Path);
		}

		/// <summary>
		/// Lesezugriff für Properties in aktuellen bzw. zuletzt gesetzen DirectoryObjekt.
		/// </summary>
		/// <param name="propName">Eigenschaftsname</param>
		/// <returns>Eigenschaftswert wenn vorhanden, wenn nicht String.Empty.</returns>
        public override string GetStringForObject(string propName)
		{
			if ( m_directoryEntry.Properties.Contains(propName) )
				return (m_directoryEntry.Properties[propName][0].ToString());
			else
				return string.Empty;
		}

        /// <summary>
        /// Lesezugriff für Properties in aktuellen bzw. zuletzt gesetzen DirectoryObjekt.
        /// </summary>
        /// <param name="propName">Eigenschaftsname</param>
        /// <returns>Eigenschaftswert wenn vorhanden, wenn nicht null.</returns>
        public override byte[] GetByteArrayForObject(string propName)
        {
            if (m_directoryEntry.Properties.Contains(propName))
                return (byte[])m_directoryEntry.Properties[propName][0];
            else
                return null;
        }

        /// <summary>
        /// Lesezugriff für Properties in aktuellem bzw. zuletzt gesetzen DirectoryObjekt.
        /// </summary>
        /// <param name="propName">Eigenschaftsname</param>
        /// <returns>String oder String.Empty</returns>
        public override string GetSidStringForObject(string propName)
        {
            if (m_directoryEntry.Properties.Contains(propName))
            {
                return Helper.Win32API.ConvertByteToStringSid((byte[])m_directoryEntry.Properties[propName][0]);
            }
            return String.Empty;
        }

        /// <summary>
		/// Liefert den string von den Werten der Eigenschaften in einer StringCollection.
		/// </summary>
		/// <param name="propName">Eigenschaftsname</param>
		/// <returns>StringCollection mit den Werten der Eigenschaften, ohne Pfade, oder String.Empty.</returns>
        public override StringCollection GetStringCollectionForObject(string propName)
		{
			StringCollection tmp = new StringCollection();
			if ( m_directoryEntry.Properties.Contains(propName) )
			{
				foreach (object obj in m_directoryEntry.Properties[propName])
				{
					// Values are returned in upper case, unlike
					// GetStringCollectionForSearchObject.
					tmp.Add( obj.ToString().ToUpper() );
				}
			}
			return tmp;
        }

        /// <summary>
        ///  Lesezugriff für PrimaryGroup des aktuellen DirectoryEntry im DirProvider.<br/>
        /// </summary>
        /// <returns>string PrimaryGroup, oder String.Empty, wenn nicht vorhanden.</returns>
        /// <remarks>Nur bei Schnittstelle Directory, nicht bei Homedir.</remarks>
        public override string GetPrimaryGroupForObject()
        {
            string tmpPrimaryID = GetStringForObject("primaryGroupID");
            string tmpUserSidString = GetSidStringForObject("objectSid");

            // cut off RId
            string tmpGroupSid = tmpUserSidString.Substring(0, tmpUserSidString.LastIndexOf('-') + 1) + tmpPrimaryID;
            GlobalDirEntry gd = findCorrectDomainForPath(GetDirPathForObject());
            return GetPrimaryGroupForObjectHelper(tmpPrimaryID, tmpUserSidString, tmpGroupSid, gd);
        }

        /// <summary>
        /// <para>Alternative Methode um alle Childknoten eines Directory Objektes zu ermitteln.</para>
        /// </summary>
        /// <param name="objectPath">Pfad zum Directory Objekt</param>
        /// <returns>HashTable (key: ObjectGuid / value: String[2], wobei [0] <- ObjectCaption, [1] <- ObjecctPath</returns>
        public override Hashtable GetChildObjectsAsHashtable(string objectPath)
        {
            Hashtable tmpTable = new Hashtable();

            DirectoryEntry objectDE = null;
            try
            {
                objectDE = connectToADObject(objectPath);
                foreach (DirectoryEntry childEntry in objectDE.Children)
                {
                    try
                    {
                        string[] values = new string[2];
                        values[0] = childEntry.Name;
                        string childPath = childEntry.Path;
                        values[1] = childPath.Substring(childPath.IndexOf("/", (childPath.IndexOf("//") + 2)) + 1);
                        // Hashtable.Add throws on a duplicate GUID. Each child entry is released
                        // even if that happens.
                        tmpTable.Add(childEntry.Guid, values);
                    }
                    finally
                    {
                        ReleaseComObject(childEntry);
                    }
                }
            }
            finally
            {
                ReleaseComObject(objectDE);
            }
            return tmpTable;
        }

        /// <summary>
        /// <para>Alternative Methode um einen Childknoten anhand der Guid in einem Directory Objekt zu ermitteln.</para>
        /// </summary>
        /// <param name="objectPath">Pfad zum Directory Objekt, in dem der Childknoten gesucht werden soll</param>
        /// <param name="guid">Guid des gesuchten Childknotens</param>
        /// <returns>ChildOjectPath durch Slash getrennt (z.B. OU=UnitA/OU=members/CN=UserA), sonst NULL</returns>
        public override string GetChildPath(string objectPath, Guid guid)
        {
            DirectoryEntry parentDE = null;
            try
            {
                parentDE = connectToADObject(objectPath);
                foreach (DirectoryEntry childEntry in parentDE.Children)
                {
                    // Returns as soon as a match is found. The finally block still releases the
                    // parent entry.
                    if (childEntry.Guid.ToString().Equals(guid.ToString()))
                    {
                        string childPath = childEntry.Path;
                        return childPath.Substring(childPath.IndexOf("/", (childPath.IndexOf("//") + 2)) + 1);
                    }
                }
            }
            finally
            {
                ReleaseComObject(parentDE);
            }
            return null;
        }

        /// <summary>
        /// <para>Ermmittelt die Anzahl der Objekte unterhalb des DirectoryEntry (hat die selber Bedeutung wie ".Children.Count").</para>
        /// </summary>
        /// <param name="userPath">LDAPPath zum DirctoryObject</param>
        /// <returns>int mit Anzahl der Childs or 0, at error.</returns>
        public override int GetNumberOfChildren(string userPath)
        {
            DirectoryEntry objectDE = null;
            try
            {
                objectDE = connectToADObject(userPath);
                int count = 0;
                // Counts by walking the child enumerator, so the cost grows with the number of
                // children.
                IEnumerator enumerator = objectDE.Children.GetEnumerator();
                while (enumerator.MoveNext())
                    ++count;
                return count;
            }
            finally
            {
                ReleaseComObject(objectDE);
            }
        }

        /// <summary>
        /// Ermittelt die Gesamtanzahl der angegeben Eigenschaft 
        /// am aktuellen Entry.
        /// Seit 01.2010 auch für große members
        /// </summary>
        /// <param name="propName">Eigenschaftsname</param>
        /// <returns>Eigenschaftswert wenn vorhanden, ansonsten 0.</returns>
        public override int GetPropertyCountForObject(string propName)
        {
            if (m_directoryEntry.Properties.Contains(propName))
            {
                return GetPropertyAmountPaged(m_directoryEntry, propName);
            }
            else
            {
                return 0;
            }
        }

        /// <summary>
        /// Lesezugriff für Properties in aktuellem bzw. zuletzt gesetzen DirectoryObjekt.
        /// </summary>
        /// <param name="propName">Eigenschaftsname</param>
        /// <returns>Eigenschaftswert wenn vorhanden, wenn nicht 0.</returns>
        public override int GetInt32ForObject(string propName)
        {
            if (m_directoryEntry.Properties.Contains(propName))
            {
                // Converts through the string form, so any stored numeric type that prints as an
                // int is accepted.
                return Convert.ToInt32(m_directoryEntry.Properties[propName][0].ToString());
            }
            else
            {
                return 0;
            }
        }

        /// <summary>
        /// GetUniqueIdentifierForObject
        /// </summary>
        /// 
        /// <returns>ObjectGUID der originalen Kopie</returns>
        public override Guid GetUniqueIdentifierForObject()
        {
            return new Guid(m_directoryEntry.NativeGuid);
        }

        /// <summary>
        /// Setzt eine Eigenschaft im aktuelle DirectoryObjekt, falls nicht vorhanden wird diese mit angelegt
        /// Unterscheidung alphanumerische und numerische Werte.
        /// </summary>
        /// <param name="propName">Eigenschaftsname</param>
        /// <param name="propValue">Wert der Eigenschaft</param>
        public override void SetStringPropertyForObject(string propName, string propValue)
        {
            if (propValue.Length == 0)
            {
                // An empty value is written as a single space, because "put" with an empty string
                // is not used here to clear the attribute.
                m_directoryEntry.Invoke("put", new object[2] { propName, " " });
            }
            else
            {
                m_directoryEntry.Invoke("put", new object[2] { propName, propValue });
            }
        }

        /// <summary>
        /// Sichert die Eigenschaften des aktuellen Entry ins AD.
        /// </summary>
        public override void CommitChangesForObject()
        {
            m_directoryEntry.CommitChanges();
        }

        /// <summary>
        /// <para>Entsperrt den gegebenen Benutzeraccount im Directory.</para>
        /// <para>Achtung: Bevor ein Benutzeraccount entsprt werden kann, muss das Conputer-
        ///               Objekt in der Active Directory auf die der gegeben DirectoryEntry zeigt,
        ///               gesetzt sein!</para>
        /// </summary>
        public override void UnlockUserAccount()
        {
            if (m_directoryEntry != null)
            {
                vActiveDs.IADsUser objUser = (vActiveDs.IADsUser)m_directoryEntry.NativeObject;
                // This writes through ADSI with SetInfo. m_directoryEntry must already be set,
                // otherwise nothing happens.
                objUser.IsAccountLocked = false;
                objUser.SetInfo();
            }
        }
        #endregion //Methoden

        #region private Methoden
        /// <summary>
        /// zentarler Zugriff auf OpenLdap oder ActiveDirectory der aktuell benutzten Domain.
        /// </summary>
        /// <param name="dirPath">pfad zum Directoryobject</param>
        /// <returns>DirectoryEntry</returns>
        private DirectoryEntry connectToADObject(string dirPath)
        {
            return connectToADObject(dirPath, false);
        }

        /// <summary>
        /// zentarler Zugriff auf OpenLdap oder ActiveDirectory der aktuell benutzten Domain.
        /// </summary>
        /// <param name="dirPath">pfad zum Directoryobject</param>
        /// <param name="toGlobalCatalog">abfrage an Global Catalog (Port 3268), sofern im Forrest.</param>
        /// <returns>DirectoryEntry</returns>
        private DirectoryEntry connectToADObject(string dirPath, bool toGlobalCatalog)
        {
            // use Global Catalog
            if (toGlobalCatalog)
            {
                m_currentGlobalDir = m_mainGlobalDir;
            }
            else if (m_useGlobalCatalog)
            {
                m_currentGlobalDir = findCorrectDomainForPath(dirPath);
            }

            DirectoryEntry aEntry;
            // Throws instead of returning null, so callers that test the result against null never
            // see a failed bind that way.
            if (!connectToADObject(m_currentGlobalDir, toGlobalCatalog, dirPath, out aEntry))
            {
                throw new ApplicationException("Error connect to DirPath: " + dirPath + Environment.NewLine + connectToADExceptionBuilder(m_currentGlobalDir));
            }
            // The bind worked, but some servers failed along the way, so this logs a warning
            // listing them.
            if (m_currentGlobalDir.BadServerExceptions.Count > 0)
            {
                LogError(ExceptionTypes.Warning, null, "Error with Dir-Server(s)", connectToADExceptionBuilder(m_currentGlobalDir));
            }
            return aEntry;
        }

        /// <summary>
        /// Zugriff auf OpenLdap oder ActiveDirectory anhand des UniqueIdentifiers.
        /// </summary>
        /// <param name="objectGuid">UniqueIdentifier</param>
        /// <param name="forDirEntry">Spezial DirEntry, der sonst nahc der Übergabe und einem SearchObject ergriffen wird.</param>
        /// <returns>DirectoryEntry</returns>
        private DirectoryEntry connectToADObject(Guid objectGuid, GlobalDirEntry forDirEntry)
        {
            m_currentGlobalDir = forDirEntry;
            DirectoryEntry aEntry;
            // Binds by objectGUID, so the lookup does not depend on where the object sits in the
            // tree. The given domain also becomes the current domain.
            if (!connectToADObject(m_currentGlobalDir, false, "<GUID=" + objectGuid.ToString() + ">", out aEntry))
            {
                throw new ApplicationException("Error connect to Guid: " + objectGuid.ToString() + Environment.NewLine + connectToADExceptionBuilder(m_currentGlobalDir));
            }
            if (m_currentGlobalDir.BadServerExceptions.Count > 0)
            {
                LogError(ExceptionTypes.Warning, null, "Error with Dir-Server(s)", connectToADExceptionBuilder(m_currentGlobalDir));
            }
            return aEntry;
        }

        /// <summary>
        /// Zugriff auf OpenLdap oder ActiveDirectory anhand der SecurityId.
        /// </summary>
        /// <param name="objectSid">Sid des User-, Gruppen- oder Computerobjekts</param>
        /// <returns>DirectoryEntry</returns>
        private DirectoryEntry connectToADObject(SecurityIdentifier objectSid)
        {
            if (m_useGlobalCatalog)
            {
                m_currentGlobalDir = findCorrectDomainForSid(objectSid);
            }
            DirectoryEntry aEntry;
            // Binds by SID. Without a forest list the current domain is used unchanged.
            if (!connectToADObject(m_currentGlobalDir, false, "<SID=" + objectSid.ToString() + ">", out aEntry))
            {
                throw new ApplicationException("Error connect to Sid: " + objectSid.ToString() + Environment.NewLine + connectToADExceptionBuilder(m_currentGlobalDir));
            }
            if (m_currentGlobalDir.BadServerExceptions.Count > 0)
            {
                LogError(ExceptionTypes.Warning, null, "Error with Dir-Server(s)", connectToADExceptionBuilder(m_currentGlobalDir));
            }
            return aEntry;
        }

        /// <summary>
        /// finds the domain of the given sid path.-
        /// </summary>
        /// <param name="objectSid">sid of the current object</param>
        /// <returns>GlobalDirEntry with matching DomainSID</returns>
        private GlobalDirEntry findCorrectDomainForSid(SecurityIdentifier objectSid)
        {
            if(!m_useGlobalCatalog)
            {
                return m_mainGlobalDir;
            }
            // Forest domains are checked before the main domain. An object whose domain SID is
            // unknown causes an exception.
            foreach (GlobalDirEntry gd in m_globalDirList)
            {
                if (objectSid.IsEqualDomainSid(gd.DomainSid))
                {
                    return gd;
                }
            }
            if (objectSid.IsEqualDomainSid(m_mainGlobalDir.DomainSid))
            {
                return m_mainGlobalDir;
            }
            throw new ApplicationException("No matching domain found." + Environment.NewLine + "Object Sid: " + objectSid.ToString());
        }


        /// <summary>
        /// finds the domain of the given dir path.-
        /// </summary>
        /// <param name="dirPath">dir path of the current object</param>
        /// <returns>GlobalDirEntry with matching DirMappingPath</returns>
        private GlobalDirEntry findCorrectDomainForPath(string dirPath)
        {
            if (!m_useGlobalCatalog)
            {
                return m_mainGlobalDir;
            }
            string checkDirPath = dirPath.ToUpper();
            foreach (GlobalDirEntry gd in m_globalDirList)
            {
                // remove domain and check if there is no domain anymore
                if (checkDirPath.Replace(gd.DirMappingPath.ToUpper(), String.Empty).IndexOf(DOMAIN_DELIMITER) < 0)
                {
                    return gd;
                }
            }

            // remove domain and check if there is no domain anymore
            if (checkDirPath.Replace(m_mainGlobalDir.DirMappingPath.ToUpper(), String.Empty).IndexOf(DOMAIN_DELIMITER) < 0)
            {
                return m_mainGlobalDir;
            }
            // Throws when no domain matches, so callers never get a null domain while the global
            // catalog is in use.
            throw new ApplicationException("No matching domain found." + Environment.NewLine + "DirPath: " + dirPath);
        }

        /// <summary>
        /// Zugriff auf den aktuellen User im LDAP Baum.
        /// </summary>
        /// <param name="userDirPath">LDAP-Zugriff</param>
        /// <param name="maxPwdAge">Max Alter des Passworts in Ticks</param>
        /// <param name="pwdLastSet">Zeitpunkt der letzten änderung des Passworts in Ticks</param>
        /// <param name="pwdNeverExpires">Gibt an, ob das Passwort des Benutzers je abläuft. </param>
        /// <param name="mustSetNextLogon">bool - Gibt an, ob das Passwort beim nächsten User-Login geändert werden muss.</param>
        /// <param name="accountDisabled">AD: ist das Account per ADS_UF_ACCOUNTDISABLE deaktiviert.</param>
        /// <param name="accountLockedOut">Gibt an, ob das Benutzerkonto für den Anmelde-Vorgang gesperrt wurde.</param>
        /// <param name="accountExpired">Gibt an, ob das Benutzerkonto zu einem bestimmten Zeitpunkt abläuft.</param>
        /// <param name="cannotChangePwd">Gibt an, ob ein Benutzer sein Passwort ändern darf</param>
        /// <param name="useCurrentObject">wird das aktuelle Objekt genommen, oder ser Path per Connect aufgelöst.</param>
        /// <param name="cannotChangePwdCheck">Ist der cannotChangePwdCheck aktiv.</param>
        private void GetUserAccountInfo(string userDirPath, out int maxPwdAge, out long pwdLastSet, out int badPwdCount, out bool pwdNeverExpires, out bool mustSetNextLogon, out bool accountDisabled, out bool accountLockedOut, out bool accountExpired, out bool cannotChangePwd, bool useCurrentObject, bool cannotChangePwdCheck)
        {
            int userAccountControl;
            DirectoryEntry userEntry = null;

            try
            {
                if (useCurrentObject)
                {
                    userEntry = m_directoryEntry;
                }
                else
                {
                    userEntry = connectToADObject(userDirPath);
                }
                long tmpLongPropPwdLsatSet;

                try
                {
                    maxPwdAge = m_currentGlobalDir.MaxPwdAge;
                }
                catch (Exception _excep)
                {
                    maxPwdAge = 0;
                    // MaxPwdAge may need rights on the domain object. If it cannot be read, 0 is
                    // reported and a warning is logged instead of failing the call.
                    LogError(ExceptionTypes.Warning, _excep, "Unable to initialize MaxPwdAge from Domain", "domain: " + MainDomain.DirRootPath + "\nmake sure, your ldap account have sufficient rights, or configure maximum password age in prileno.config!");
                }

                // AD Zeitstempel basieren auf dem 01.01.1601
                DateTime _aBaseTime = new DateTime(1601, 1, 1, 0, 0, 0, 0, DateTimeKind.Utc);
                try
                {
                    // A missing or unreadable pwdLastSet is treated as 0, which later counts as
                    // "must change at next logon".
                    tmpLongPropPwdLsatSet = DirProviderLDAP.ConvertLargeIntToLong(userEntry.Properties["pwdLastSet"][0]);
                }
                catch (Exception)
                {
                    tmpLongPropPwdLsatSet = 0;
                }
                try
                {
                    // The direct cast to int throws if badPwdCount is missing or has another type.
                    // The catch reports the count as 0.
                    badPwdCount = (int)userEntry.Properties["badPwdCount"][0];
                }
                catch (Exception)
                {
                    badPwdCount = 0;
                }

                if (tmpLongPropPwdLsatSet > 0)
                {
                    // pwdLastSet counts 100-ns ticks from 1601-01-01 UTC. Adding the ticks of that
                    // base date gives .NET DateTime ticks. A value of 0 is kept as 0 and is not
                    // shifted.
                    pwdLastSet = tmpLongPropPwdLsatSet + _aBaseTime.Ticks;
                }
                else
                {
                    pwdLastSet = 0;
                }

                // This read has no catch of its own. A user entry without userAccountControl makes
                // the whole method throw.
                userAccountControl = (int)userEntry.Properties["userAccountControl"][0];
                pwdNeverExpires = (ADS_UF_DONT_EXPIRE_PASSWD & userAccountControl) > 0;

                // mustSetNextLogon ->
                // if pwdLastSet = 0 -> (you have set is manually as 0 or the admin !) 
                // add: also pwdNeverExpires must be false!
                mustSetNextLogon = (pwdLastSet == 0 && pwdNeverExpires == false);
                
                accountDisabled = (ADS_UF_ACCOUNTDISABLE & userAccountControl) > 0;

                cannotChangePwd = false;
                // Prüfen, ob der Benutzer das Passwort ändern DARF!! Manche Benutzer dürfen das nicht! (z.B. für Unix etc.)
                if (cannotChangePwdCheck)
                {
                    try
                    {
                        vActiveDs.SecurityDescriptor objSD = (vActiveDs.SecurityDescriptor)(object)((vActiveDs.IADsUser)(userEntry.NativeObject)).Get("ntSecurityDescriptor");
                        vActiveDs.IADsAccessControlList objDACL = (vActiveDs.IADsAccessControlList)(object)(((vActiveDs.IADsSecurityDescriptor)(objSD)).DiscretionaryAcl);
                        bool Everyone = false, SELF = false;
                        foreach (vActiveDs.IADsAccessControlEntry ace in objDACL)
                        {
                            // Only ACEs on the change-password extended right are looked at.
                            // Object-type GUIDs are compared in upper case, so they must match the
                            // constant's upper-case, braced form.
                            if (ace.ObjectType != null && ace.ObjectType.ToUpper().Equals(CHANGE_PASSWORD_GUID))
                            {
                                if ((ace.Trustee.Equals("Everyone")) && (ace.AceType == ADS_ACETYPE_ACCESS_DENIED_OBJECT))
                                {
                                    Everyone = true;
                                }
                                if ((ace.Trustee.Equals("NT AUTHORITY\\SELF")) && (ace.AceType == ADS_ACETYPE_ACCESS_DENIED_OBJECT))
                                {
                                    SELF = true;
                                }
                            }
                        }
                        // An account counts as "cannot change password" only when both Everyone
                        // and SELF have a deny ACE for that right. A single deny ACE is not
                        // enough.
                        if (Everyone && SELF)
                        {
                            cannotChangePwd = true;
                        }
                        else
                        {
                            cannotChangePwd = false;
                        }
                    }
                    catch (Exception _excep)
                    {
                        LogError(ExceptionTypes.Warning, _excep, "Problem to determine NT Security Flags for user.", "Make sure, the properties are well set and your ldap service account has sufficient rights.");
                        cannotChangePwd = false;
                    }
                }

                // Lockout and expiry are compared against the directory's clock, not the local
                // machine's clock.
                DateTime _currentTime = m_currentGlobalDir.CurrentADTimeUTC;

                // der Status des aktuellen Benutzers wird ermittelt (locked out?)
                accountLockedOut = false;
                try
                {
                    if (userEntry.Properties.Contains("lockoutTime"))
                    {
                        long _lStatus = DirProviderLDAP.ConvertLargeIntToLong(userEntry.Properties["lockoutTime"][0]);
                        if (_lStatus > 0)
                        {
                            int _aLOD = m_currentGlobalDir.AccountLockedOutDuration;
                            DateTime lockoutTime = new DateTime(_lStatus + _aBaseTime.Ticks, DateTimeKind.Utc).AddSeconds(m_currentGlobalDir.AccountLockedOutDuration);
                            // A lockout duration of 0 means the lock lasts until an admin unlocks
                            // it, so any lockoutTime greater than 0 counts as locked. Otherwise
                            // the account is locked while lockoutTime plus the duration (in
                            // seconds) is still later than the server time.
                            if (lockoutTime > _currentTime || _aLOD == 0)
                            {
                                accountLockedOut = true; ;
                            }
                        }
                    }
                }
                catch (Exception _excep)
                {
                    LogError(ExceptionTypes.Warning, _excep, "unable to calculate locked out state", "domain: " + MainDomain.DirRootPath + "\nmake sure, your ldap account have sufficient rights to read lockoutDuration!");
                }

                // der Status des gesuchten Users wird ermittelt (expired?)
                accountExpired = false;
                try
                {
                    if (userEntry.Properties.Contains("accountExpires"))
                    {
                        long _lAccExp = DirProviderLDAP.ConvertLargeIntToLong(userEntry.Properties["accountExpires"][0]);
                        // accountExpires 0 and Int64.MaxValue both mean "never expires".
                        if (_lAccExp > 0 && _lAccExp != ACCOUNT_NEVER_EXPIRE_TIME)
                        {
                            // Datetime check when long value is out of range!
                            if (_lAccExp + _aBaseTime.Ticks < DateTime.MaxValue.Ticks)
                            {
                                DateTime accTime = new DateTime(_lAccExp + _aBaseTime.Ticks, DateTimeKind.Utc);
                                if (accTime < _currentTime)
                                {
                                    accountExpired = true;
                                }
                            }
                        }
                    }
                }
                catch (Exception)
                {
                }
            }
            finally
            {
                // CurrentObject should not be destroyed
                if (userEntry != null && !useCurrentObject)
                {
                    ReleaseComObject(userEntry);
                }
            }
        }

        /// <summary>
        /// returns the value of primativeGroup cutted by domainSid.
        /// </summary>
        /// <param name="primGroupId">primGroupId of user</param>
        /// <param name="userSid">sid of the user</param>
        /// <param name="groupSid">sid of the primary group</param>
        /// <param name="gd">GlobalDirEntry</param>
        /// <returns>string with primFroup</returns>
        private static string GetPrimaryGroupForObjectHelper(string primGroupId, string userSid, string groupSid, GlobalDirEntry gd)
        {
            // The cache key is the primary group's SID, so each resolved primary group is reused
            // only for objects with that same primary group.
            object cachedPrimGroup = GlobalDirEntry.m_PrimaryGroupsTable[groupSid];
            if (cachedPrimGroup != null)
            {
                return (string)cachedPrimGroup;
            }
            else
            {
                DirectoryEntry tmpResult = null;
                try
                {
                    // LDAP://DomainController:389/<SID=....>
                    if (connectToADObject(gd, false, "<SID=" + groupSid + ">", out tmpResult))
                    {
                        string tmpString = ConvertDirPathSpezialCharacters(tmpResult.Properties["distinguishedName"][0].ToString());

                        // add to table
                        lock (GlobalDirEntry.m_PrimaryGroupsTable.SyncRoot)
                        {
                            if (!GlobalDirEntry.m_PrimaryGroupsTable.Contains(groupSid))
                            {
                                GlobalDirEntry.m_PrimaryGroupsTable.Add(groupSid, tmpString);
                            }
                        }
                        return tmpString;
                    }
                }
                finally
                {
                    ReleaseComObject(tmpResult);
                }
            }
            // Returns an empty string when the group SID cannot be bound on any server.
            return String.Empty;
        }
        #endregion // private Methoden

        #region internale Hilfsmethoden für Active Directory
        /// <summary>
        /// Umwandlung eines Ldap Objects vom typ Comobject auf einem 64-Bit Integer.
        /// </summary>
        /// <param name="property">Entry auf das Existierende Large Integer COM-Comjekt</param>
        /// <returns>long</returns>
        internal static long ConvertLargeIntToLong(object property)
        {
            long aLong;
            // Wraps the raw COM value as an ADSI LargeInteger so that its two 32-bit halves can be
            // read and joined.
            vActiveDs.LargeIntegerClass aDate = (vActiveDs.LargeIntegerClass)System.Runtime.InteropServices.Marshal.CreateWrapperOfType(property, typeof(vActiveDs.LargeIntegerClass));
            // LowPart is cast to uint so that a low word with its top bit set is not sign-extended
            // into the high word. Example: HighPart 1 and LowPart -1 give 0x1_FFFFFFFF, not 0.
            aLong = ((long)aDate.HighPart << 32) + (uint)aDate.LowPart;

            // Freigabe der COM-Referenz auf das Objekt
            System.Runtime.InteropServices.Marshal.ReleaseComObject(aDate);
            return aLong;
        }

        /// <summary>
        ///  WindowsNT Hilfsroutinen für die Ermittlung der Eigenschaften (when using vActiveDs)
        /// </summary>
        /// <param name="gdEntry"></param>
        /// <param name="toGlobalCatalog"></param>
        /// <param name="dirPath"></param>
        /// <param name="dirEntry"></param>
        /// <returns></returns>
        internal static bool connectToADObject(GlobalDirEntry gdEntry, bool toGlobalCatalog, string dirPath, out DirectoryEntry dirEntry)
        {
            return connectToADObject(gdEntry, toGlobalCatalog, dirPath, out dirEntry, false);
        }

        /// <summary>
        /// Zentaler Zugriff auf OpenLdap oder ActiveDirectory der aktuell benutzten Domain.
        /// </summary>
        /// <param name="gdEntry">Globalisierter GlobalDirEntry Zugriff.</param>
        /// <param name="toGlobalCatalog">abfrage an Global Catalog (Port 3268), sofern im Forrest.</param>
        /// <param name="dirPath">pfad zum Directoryobject</param>
        /// <returns>DirectoryEntry</returns>
        internal static bool connectToADObject(GlobalDirEntry gdEntry, bool toGlobalCatalog, string dirPath, out DirectoryEntry dirEntry, bool userCheck)
        {
            // if user check, than only check for auth with userdata (authtype = ntlm, secure (auth + encryption), pwdlogon (ntlm, ssl), ssl)
            // do not bind with m_mainGlobalDir when using auth mode = DirAuthType.NamePwd!

            bool success = true;

            // Prefix String
            string tmpPrefix;
            if (toGlobalCatalog)
            {
                tmpPrefix = PREFIX_GC;
            }
            else
            {
                tmpPrefix = PREFIX_LDAP;
            }

            // set dirEntry to default
            dirEntry = null;

            // try all dirServers
            do
            {
                try
                {
                    // pwdLogon is only using for UserChecks (PwdLogon Page, PwdChange Page etc)...
                    DirAuthType tmpAuthType;
                    // A user check never binds as Integrated, because that would log on as the
                    // service identity instead of the user under test. Integrated domains are
                    // tested with NamePwdSSL and all other domains with NamePwd.
                    if (userCheck)
                    {
                        if (gdEntry.DirAuthType == DirAuthType.Integrated)
                        {
                            // Authtype Secure = Authentication + Encryption
                            tmpAuthType = DirAuthType.NamePwdSSL;
                        }
                        else
                        {
                            // Authentication
                            tmpAuthType = DirAuthType.NamePwd;
                        }
                    }
                    else
                    {
                        tmpAuthType = gdEntry.DirAuthType;
                    }

                    DirectoryEntry tmpEntry;
                    switch (tmpAuthType)
                    {
                        case DirAuthType.NamePwd:
                            // Auth über User/Password with authentication
                            tmpEntry = new DirectoryEntry(tmpPrefix + gdEntry.CurrentServer + "/" + dirPath
                                , gdEntry.DirUser,
                                SecureStringConvert.SecureStrToString(gdEntry.DirPassword));
                            break;
                        case DirAuthType.NamePwdSSL:
                            // Auth über User/Password with secure (authentication + SSL encryption)
                            tmpEntry = new DirectoryEntry(
                                tmpPrefix + gdEntry.CurrentServer + "/" + dirPath,
                                gdEntry.DirUser,
                                SecureStringConvert.SecureStrToString(gdEntry.DirPassword), AuthenticationTypes.Encryption);
                            break;
                        case DirAuthType.Integrated:
                            // Windows NT Standard Auth
                            tmpEntry = new DirectoryEntry(tmpPrefix + gdEntry.CurrentServer + "/" + dirPath, null, null, AuthenticationTypes.Secure);
                            break;
                        default:
                            tmpEntry = new DirectoryEntry(tmpPrefix + gdEntry.CurrentServer + "/" + dirPath);
                            break;
                    }

                    // wichtig ist die Überprüfung der NativeProperties, bei kaputten DirPath Exception
                    string tmpGuid = tmpEntry.Name;
                    dirEntry = tmpEntry;

                    return true;
                }
                catch (System.Runtime.InteropServices.COMException comEx)
                {
                    // bad username or pwd...
                    if (userCheck && comEx.ErrorCode == COM_HRESULT_LOGON_UNKNOWN_USER_OR_BAD_PWD)
                    {
                        success = false;
                    }
                    // or connect timeout to dir, next server will be determined...
                    else if (!gdEntry.SetNextBadServer(comEx))
                    {
                        success = false;
                    }
                }
                catch (Exception ex)
                {
                    // connect timeout to dir, next server will be determined...
                    if (!gdEntry.SetNextBadServer(ex))
                    {
                        success = false;
                    }
                }
            }
            while (success);
            return false;
        }

        /// <summary>
        /// <para>ermittelt die gesamtanzahl der angegebenen Einträge</para>
        /// <para>Achtung hierbei wird derzeit nur mit einem page size von 500 gearbeitet. Bei AD könnte es daher zu
        /// fehlerhaften Daten kommen, da das AD nach einem Duplikatabgleich sucht (jedoch nur bei nicht binär values
        /// sind duplicate ignored!)</para>
        /// <para>hier ist jedoch zu prüfen, was das AD in PowerShell angezeigt bekommt</para>
        /// <para>Quellen: http://support.microsoft.com/default.aspx?scid=kb;en-us;830365</para>
        /// <para>Trying to Enter 5000+ Members in a Group in AD</para>
        /// <para>rserver -d &lt;DomainName&gt; -update &lt;ADSIPath&gt; groupMembers 10000</para>
        /// <para>&lt;ADSIPath&gt; ermöglicht den Eintrag von über 5000 Werten in eine Multi-value Eigenschaft.</para>
        /// <para>Command must be started by domain admin</para>
        /// </summary>
        /// <param name="entry">DirEntry der zu untersuchenden Gruppe</param>
        /// <param name="propName">Typbezeichnung des Objektausdrucks</param>
        /// <returns>Anzahl der angegeben Eigenschaft als Integer.</returns>
        private static int GetPropertyAmountPaged(DirectoryEntry entry, string propName)
        {
            // haben wir überhaupt einen relevanten entry...
            if (entry.Properties[propName].Count < 0)
            {
                return 0;
            }

            // declarations
            int position = 0;
            int lastValue = 0;

            // with pages
            do
            {
                try
                {
                    // Reads the multi-valued attribute in ranges of 500 values (position to
                    // position+499). Example: 1200 members come back as 500, 500 and 200, for a
                    // total of 1200. The range option is always built for "member", whatever
                    // propName is.
                    entry.RefreshCache(new string[] { String.Format("member;range={0}-{1}", position, position + 499) });
                    lastValue = entry.Properties[propName].Count;
                    position += lastValue;
                }
                catch (Exception)
                {
                    // just break the loop...
                    lastValue = 0;
                }
            }
            while (lastValue == 500);
            return position;
        }

        private static void LogError(ExceptionTypes type, Exception e, string details, string title)
        {
        }
        #endregion // internale Hilfsmethoden für Active Directory

        #region Attribut, constants and methods for vSIT2 *
        /// <summary>
        /// OutboundLogging
        /// <para>Enum Information/Warning/Error</para>
        /// </summary>
        private enum ExceptionTypes { Error, Warning, Information }
        #endregion // Attribut, constants and methods for vSIT2 *
    }
}
