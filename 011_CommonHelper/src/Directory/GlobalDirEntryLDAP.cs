/*
 * Reads domain-wide settings from an LDAP directory for one directory mapping. Each property opens
 * either rootDSE or DirRootPath through DirProviderLDAP.connectToADObject, reads one attribute,
 * converts it and releases the COM object in a finally block. A failed connect throws an
 * ApplicationException whose text comes from DirProvider.connectToADExceptionBuilder. Password age
 * and lockout duration are cached in tables shared through GlobalDirEntry and keyed by
 * m_dirMappingPath. The domain SID and the NetBIOS name are cached on the instance, while the
 * server time is read again on every call.
 */
using System;
using System.Collections.Specialized;
using System.DirectoryServices;
using System.Security;
using System.Security.Principal;
using vActiveDs;

namespace CommonHelper.Directory
{
    /// <summary>
    /// Summary description for GlobalDirEntryLDAP.
    /// </summary>
    public class GlobalDirEntryLDAP : GlobalDirEntry
    {

        /// <summary>
        /// This overload and the other short ones forward to the constructor that takes both
        /// netbiosName and initData. A missing displayName or netbiosName becomes string.Empty, and
        /// a missing initData becomes a default DirProvInit_Struct.
        /// </summary>
        public GlobalDirEntryLDAP(string dirMappingPath, DirAuthType dirAuthType, string dirUser, SecureString dirPwd, StringCollection dirServerCollection, StringCollection dirServerCollectionFailover, bool loadbalanced, int badServerTimeOut, int maxPwdAge, DirProvInit_Struct initData)
            : this(dirMappingPath, dirAuthType, dirUser, dirPwd, dirServerCollection, dirServerCollectionFailover, loadbalanced, badServerTimeOut, maxPwdAge, string.Empty, string.Empty, initData)
        {
        }

        public GlobalDirEntryLDAP(string dirMappingPath, DirAuthType dirAuthType, string dirUser, SecureString dirPwd, StringCollection dirServerCollection, StringCollection dirServerCollectionFailover, bool loadbalanced, int badServerTimeOut, int maxPwdAge)
            : this(dirMappingPath, dirAuthType, dirUser, dirPwd, dirServerCollection, dirServerCollectionFailover, loadbalanced, badServerTimeOut, maxPwdAge, string.Empty, string.Empty, new DirProvInit_Struct())
        {
        }

        public GlobalDirEntryLDAP(string dirMappingPath, DirAuthType dirAuthType, string dirUser, SecureString dirPwd, StringCollection dirServerCollection, StringCollection dirServerCollectionFailover, bool loadbalanced, int badServerTimeOut, int maxPwdAge, string displayName, DirProvInit_Struct initData)
            : this(dirMappingPath, dirAuthType, dirUser, dirPwd, dirServerCollection, dirServerCollectionFailover, loadbalanced, badServerTimeOut, maxPwdAge, displayName, string.Empty, initData)
        {
        }

        public GlobalDirEntryLDAP(string dirMappingPath, DirAuthType dirAuthType, string dirUser, SecureString dirPwd, StringCollection dirServerCollection, StringCollection dirServerCollectionFailover, bool loadbalanced, int badServerTimeOut, int maxPwdAge, string displayName)
            : this(dirMappingPath, dirAuthType, dirUser, dirPwd, dirServerCollection, dirServerCollectionFailover, loadbalanced, badServerTimeOut, maxPwdAge, displayName, string.Empty, new DirProvInit_Struct())
        {
        }

        /// <summary>
        /// All construction ends here, and every argument is passed unchanged to
        /// initGlobalDirEntry. The members below read the connection settings back through fields
        /// such as m_dirServerCollection, m_dirAuthType and m_dirMappingPath.
        /// </summary>
        public GlobalDirEntryLDAP(string dirMappingPath, DirAuthType dirAuthType, string dirUser, SecureString dirPwd, StringCollection dirServerCollection, StringCollection dirServerCollectionFailover, bool loadbalanced, int badServerTimeOut, int maxPwdAge, string displayName, string netbiosName, DirProvInit_Struct initData)
        {
            initGlobalDirEntry(dirMappingPath, dirAuthType, dirUser, dirPwd, dirServerCollection, dirServerCollectionFailover, loadbalanced, badServerTimeOut, maxPwdAge, displayName, netbiosName, initData);
        }

        public GlobalDirEntryLDAP(string dirMappingPath, DirAuthType dirAuthType, string dirUser, SecureString dirPwd, StringCollection dirServerCollection, StringCollection dirServerCollectionFailover, bool loadbalanced, int badServerTimeOut, int maxPwdAge, string displayName, string netbiosName)
            : this(dirMappingPath, dirAuthType, dirUser, dirPwd, dirServerCollection, dirServerCollectionFailover, loadbalanced, badServerTimeOut, maxPwdAge, displayName, netbiosName, new DirProvInit_Struct())
        {
        }

        /// <summary>
        /// Returns the defaultNamingContext value of rootDSE as a string, read through a temporary
        /// entry rather than through this one.
        /// </summary>
        public override string InitDirMappingRootPath()
        {
            DirectoryEntry rootDE = null;

            // The temporary entry targets rootDSE with this entry's credentials, servers,
            // load-balancing and retry settings, but with an empty failover list.
            try
            {
                //open rootDSE to select root path, type DirectoryServerType
                var temp = new GlobalDirEntryLDAP("rootDSE", m_dirAuthType, m_dirUser, m_dirPassword,
                                                   m_dirServerCollection, new StringCollection(), m_loadBalanced,
                                                   m_badServerRetryTime, 99);

                // If the connect fails, an ApplicationException is thrown and no path is returned.
                if (DirProviderLDAP.connectToADObject(temp, false, "rootDSE", out rootDE) == false)
                    throw new ApplicationException(DirProvider.connectToADExceptionBuilder(temp));

                // make initial connect 
                return rootDE.Properties["defaultNamingContext"][0].ToString();
            }
            finally
            {
                // The return value has already been read into a string when this release runs, so
                // the caller gets no reference to the released entry.
                DirProvider.ReleaseComObject(rootDE);
            }
        }

        /// <summary>
        /// Maximum password age in whole days, read once per mapping path from the maxPwdAge
        /// attribute of DirRootPath. The value is kept in the shared m_MaximumPasswordAge table.
        /// </summary>
        public override int MaxPwdAge
        {
            get
            {
                object mpa = GlobalDirEntry.m_MaximumPasswordAge[m_dirMappingPath];
                // A cached value skips the directory call entirely. This unlocked read depends on
                // the table yielding null for a key it does not hold.
                if (mpa != null)
                    return (int)mpa;

                DirectoryEntry dirEntry = null;

                try
                {
                    if (DirProviderLDAP.connectToADObject(this, false, DirRootPath, out dirEntry) == false)
                        throw new ApplicationException(DirProvider.connectToADExceptionBuilder(this));

                    //cast the highres date to ticks        
                    long ticks = DirProviderLDAP.ConvertLargeIntToLong(dirEntry.Properties["maxPwdAge"][0]);
                    // => negative number of 100ns ticks, seconds = ticks/10000000;
                    ticks = (long)Math.Abs(ticks * 0.0000001);

                    // Worked example: a maxPwdAge of -36288000000000 times 0.0000001 gives
                    // -3628800, and Math.Abs makes it 3628800 seconds. TotalDays then yields 42,
                    // and a result outside 0 to 999 days is stored and returned as 0.
                    TimeSpan SpanTimeSpan = TimeSpan.FromSeconds(ticks);

                    //cast timestamp to days
                    ticks = (long)SpanTimeSpan.TotalDays;

                    // ad says : value can be from 0 - (long.max), but all values above 999 should be foolish ... any security guidelines?
                    // background, govs don't allow maxpwdage > 365
                    if (ticks < 0 || ticks > 999)
                        ticks = 0;

                    // The Contains check inside the lock stops a second thread that computed the
                    // same value from adding the key again, and the first value stored stays.
                    lock (GlobalDirEntry.m_MaximumPasswordAge.SyncRoot)
                    {
                        if (!GlobalDirEntry.m_MaximumPasswordAge.Contains(m_dirMappingPath))
                        {
                            GlobalDirEntry.m_MaximumPasswordAge.Add(m_dirMappingPath, (int)ticks);
                        }
                    }

                    return (int)ticks;
                }
                finally
                {
                    DirProvider.ReleaseComObject(dirEntry);
                }
            }
        }

        /// <summary>
        /// Account lockout duration in seconds, not days as in MaxPwdAge, read from lockoutDuration
        /// of DirRootPath. The value is cached per mapping path in m_AccountLockedOutDuration.
        /// </summary>
        public override int AccountLockedOutDuration
        {
            get
            {
                object ald = GlobalDirEntry.m_AccountLockedOutDuration[m_dirMappingPath];
                if (ald != null)
                    return (int)ald;

                DirectoryEntry dirEntry = null;

                try
                {
                    if (DirProviderLDAP.connectToADObject(this, false, DirRootPath, out dirEntry) == false)
                        throw new ApplicationException(DirProvider.connectToADExceptionBuilder(this));

                    //cast the highres date to ticks        
                    long ticks = DirProviderLDAP.ConvertLargeIntToLong(dirEntry.Properties["lockoutDuration"][0]);
                    // => negative number of 100ns ticks, seconds = ticks/10000000;
                    ticks = (long)Math.Abs(ticks * 0.0000001);

                    // Example: a lockoutDuration of -18000000000 scales to -1800, and Math.Abs
                    // makes it 1800 seconds, a 30-minute lockout. Unlike MaxPwdAge there is no
                    // upper limit; only a negative int is reset to 0.
                    ald = (int)ticks;

                    if ((int)ald < 0)
                        ald = 0;

                    // This uses the same guarded add as MaxPwdAge, so an existing entry is left
                    // untouched.
                    lock (GlobalDirEntry.m_AccountLockedOutDuration.SyncRoot)
                    {
                        if (!GlobalDirEntry.m_AccountLockedOutDuration.Contains(m_dirMappingPath))
                        {
                            GlobalDirEntry.m_AccountLockedOutDuration.Add(m_dirMappingPath, (int)ald);
                        }
                    }
                    return (int)ald;
                }
                finally
                {
                    DirProvider.ReleaseComObject(dirEntry);
                }
            }
        }

        /// <summary>
        /// The domain controller's clock is read from rootDSE on every access, with no caching.
        /// </summary>
        public override DateTime CurrentADTimeUTC
        {
            get
            {
                DirectoryEntry dirEntry = null;

                // Only the first 14 characters of currentTime are parsed, so the fractional part
                // and the trailing Z are dropped and the result has whole-second precision. A
                // shorter string makes Substring throw.
                try
                {
                    // open the rootDSE path
                    if (DirProviderLDAP.connectToADObject(this, false, "rootDSE", out dirEntry) == false)
                        throw new ApplicationException(DirProvider.connectToADExceptionBuilder(this));

                    // get the host time
                    string currentTime = (string)dirEntry.Properties["currentTime"][0];

                    // construct a timestamp
                    // should return something like this:
                    //    20050507142400.0Z 
                    return new DateTime(
                    // format of YearMonthDayHoursMinutesSeconds.0Z
                        Convert.ToInt32(currentTime.Substring(0, 4)), // Year
                        Convert.ToInt32(currentTime.Substring(4, 2)), // Month
                        Convert.ToInt32(currentTime.Substring(6, 2)), // Day
                        Convert.ToInt32(currentTime.Substring(8, 2)), // Hours
                        Convert.ToInt32(currentTime.Substring(10, 2)), // Minutes
                        Convert.ToInt32(currentTime.Substring(12, 2)), // Seconds
                        DateTimeKind.Utc //UTC
                    );
                }
                finally
                {
                    DirProvider.ReleaseComObject(dirEntry);
                }
            }
        }

        /// <summary>
        /// The domain SID is read from objectSid of DirRootPath on first access and kept in
        /// m_domainSid for later calls on this instance. If the read throws, the field stays null
        /// and the next access tries again.
        /// </summary>
        public override SecurityIdentifier DomainSid
        {
            get
            {
                if (m_domainSid == null)
                {
                    //open domain object to get the SID
                    DirectoryEntry dirEntry = null;
                    try
                    {
                        if (DirProviderLDAP.connectToADObject(this, false, DirRootPath, out dirEntry) == false)
                            throw new ApplicationException(DirProvider.connectToADExceptionBuilder(this));

                        // The SID is built from the byte array in the first objectSid value,
                        // starting at offset 0.
                        m_domainSid = new SecurityIdentifier((byte[])dirEntry.Properties["objectSid"][0], 0);
                    }
                    finally
                    {
                        DirProvider.ReleaseComObject(dirEntry);
                    }
                }
                return m_domainSid;
            }
        }

        /// <summary>
        /// Finds the NetBIOS domain name by matching the default naming context against the nCName
        /// of each child of the Partitions container. If that yields nothing, the name is taken
        /// from a name translation of DirRootPath.
        /// </summary>
        public override string NetBiosName
        {
            get
            {
                // The flag is set only when a partition matches, or when the fallback fails below.
                // A name found by the fallback is not marked as read, so each later call runs the
                // lookup again.
                if (m_netBiosNameRead)
                    return m_netBiosName;

                DirectoryEntry dirEntry = null;
                IADsNameTranslate adTranslator;
                try
                {
                    // Any error in the partition lookup, such as a missing attribute or a failed
                    // cast, is swallowed so that the fallback still runs.
                    try
                    {
                        if (DirProviderLDAP.connectToADObject(this, false, "rootDSE", out dirEntry))
                        {
                            string defaultNamingContext = (string)dirEntry.Properties["defaultNamingContext"][0];

                            if (!string.IsNullOrEmpty(defaultNamingContext) &&
                                DirProviderLDAP.connectToADObject(this, false,
                                                                  "CN=Partitions,CN=Configuration," +
                                                                  defaultNamingContext, out dirEntry))
                            {
                                foreach (DirectoryEntry partitionEntry in dirEntry.Children)
                                {
                                    // Both sides are lowercased, so the match ignores case, and
                                    // the loop stops at the first matching partition.
                                    if (((string)partitionEntry.Properties["nCName"][0]).ToLower().Equals(defaultNamingContext.ToLower()))
                                    {
                                        m_netBiosName = (string)partitionEntry.Properties["NetBIOSName"][0];
                                        m_netBiosNameRead = true;
                                        break;
                                    }
                                }
                            }
                        }
                    }
                    catch (Exception)
                    {
                        // swallow
                    }
                    finally
                    {
                        DirProvider.ReleaseComObject(dirEntry);
                    }


                    // This is reached when rootDSE or the Partitions container could not be
                    // opened, when no partition matched, or when the lookup threw.
                    if (!m_netBiosNameRead)
                    {
                        //Use INameTranslate on error
                        adTranslator = new NameTranslateClass();
                        adTranslator.Init(3, string.Empty);
                        adTranslator.Set(1, DirRootPath);//pass string containing e.g domain name

                        //Get the resulting NetBIOS domain name
                        m_netBiosName = adTranslator.Get(3);

                        if (m_netBiosName.Length > 0)
                        {
                            // Removes the final character of the translated name; an empty result
                            // is returned unchanged.
                            m_netBiosName = m_netBiosName.Substring(0, m_netBiosName.Length - 1);
                        }
                    }

                    return m_netBiosName;
                }
                catch (Exception e)
                {
                    // A failure in the fallback caches an empty name and marks it as read before
                    // rethrowing. Later calls therefore return string.Empty without contacting the
                    // directory.
                    m_netBiosName = string.Empty;
                    m_netBiosNameRead = true;
                    throw e;
                }
            }
        }
    }
}
