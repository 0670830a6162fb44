using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Xml;
using System.Xml.Linq;
using CloudAdminAPI;
using CloudAdminAPI.Access;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI.Security;
using CloudAdminAPI.User;
using CloudAdminCommon.Config;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.User;
using CloudAdminDataAccess;
using CommonHelper.Helper;

namespace CloudAdminCommon.Access
{
    /// <summary>
    /// Process-wide facade of the data layer: opens the store of the current environment, keeps
    /// one session cache, answers reads from it and writes through to the store. While offline the
    /// store is a snapshot file and every change is also recorded in a journal that is replayed on
    /// the database once the session is back online.
    /// </summary>
    public static class DataAccessor
    {
        #region Members

        private static IDataAccessor m_DataAccessor;
        private static CacheAccessor m_Cache = new CacheAccessor() { IsActive = true };
        private static OfflineChangeAccessor m_OfflineChanges;
        private static bool m_Offline;
        private static Guid m_UserId = Guid.Empty;
        private static string m_UserName = string.Empty;
        private static List<Guid> m_AssignedGroups;

        /// <summary>
        /// A copy of each item as last stored, for the change log: callers change the cached item
        /// itself before they store it.
        /// </summary>
        private static Dictionary<Guid, IBaseItem> m_StoredItems = new Dictionary<Guid, IBaseItem>();

        /// <summary>
        /// The property row removed last: the properties dialog removes a row before it stores the
        /// page again (in a file store the user's row is the shared one).
        /// </summary>
        private static IPropertiesItemData m_RemovedProperties;

        /// <summary>
        /// Pseudo item holding the default properties of new connections.
        /// </summary>
        public static Guid ID_DEFAULT_CONNECTION = CacheAccessor.ID_DEFAULT_CONNECTION;

        // start values set from the command line and the login dialog
        public static bool StartPassThrough = false;
        public static bool StartPassThroughArgs = false;
        public static string StartEnvironment = string.Empty;
        public static bool StartEnvironmentCommandLine = false;
        public static bool ResetUserLayout = false;
        public static bool TryFirstLogin = false;

        /// <summary>
        /// True when the last InitializeWithPassword could not read the file for another reason
        /// than a wrong password.
        /// </summary>
        public static bool PwdReadError = false;

        /// <summary>
        /// Credential items whose stored password could not be decrypted with the current key.
        /// </summary>
        public static List<Guid> InvalidCredPaswords = new List<Guid>();

        public static Guid UserId
        {
            get { return m_UserId; }
        }

        public static bool Offline
        {
            get { return m_Offline; }
            set { m_Offline = value; }
        }

        /// <summary>
        /// Security groups the logged-in user belongs to; built on first use after a login.
        /// </summary>
        public static List<Guid> AssignedGroups
        {
            get
            {
                if (m_AssignedGroups == null)
                    m_AssignedGroups = ReadAssignedGroups();
                return m_AssignedGroups;
            }
        }

        private static string OfflineFolder
        {
            get { return Path.Combine(Path.GetDirectoryName(Path.GetFullPath(ProfileAccessor.ProfileFilePath)), "Offline"); }
        }

        private static string OfflineDataFile
        {
            get { return Path.Combine(OfflineFolder, "OfflineData.xml"); }
        }

        private static string OfflineChangesFile
        {
            get { return Path.Combine(OfflineFolder, "OfflineChanges.xml"); }
        }

        #endregion

        #region Store selection

        /// <summary>
        /// Opens the store of the current environment. A file protected by an environment
        /// password is only checked for existence here; InitializeWithPassword opens it.
        /// </summary>
        public static bool Initialize()
        {
            EnvironmentData env = EnvironmentAccessor.CurrentEnvironment;
            if (env == null)
                return false;
            m_AssignedGroups = null;
            if (m_Offline && m_DataAccessor != null)
                return true;
            try
            {
                if (env.EnvironmentType == EnvironmentTypes.SQL)
                {
                    // An unreachable server is kept as the store, so that CheckDataSourceAndVersion reports it
                    // as not available.
                    SqlDataAccessor sql = new SqlDataAccessor(env.ConnectionString);
                    sql.OpenConnection();
                    m_DataAccessor = sql;
                }
                else
                {
                    if (env.EnvironmentProtection == EnvironmentProtectionTypes.EnvironmentPassword)
                        return File.Exists(env.ConnectionString);
                    FileDataAccessor file = new FileDataAccessor(env.ConnectionString);
                    if (file.NoFileRead || !file.InitializedSuccessfully || file.PwdReadError)
                        return false;
                    m_DataAccessor = file;
                }
            }
            catch (Exception)
            {
                return false;
            }
            ClearCache();
            return true;
        }

        /// <summary>
        /// Opens the current file environment with its environment password.
        /// </summary>
        public static bool InitializeWithPassword(string password)
        {
            PwdReadError = false;
            FileDataAccessor file = new FileDataAccessor(EnvironmentAccessor.CurrentEnvironment.ConnectionString, password);
            if (file.PwdReadError)
                return false;
            if (file.NoFileRead || !file.InitializedSuccessfully)
            {
                PwdReadError = true;
                return false;
            }
            m_DataAccessor = file;
            ClearCache();
            return true;
        }

        /// <summary>
        /// Checks that the store answers and compares its scheme version with the one this build
        /// handles.
        /// </summary>
        public static VersionCheck CheckDataSourceAndVersion(ref Exception ex, ref int version)
        {
            if (m_DataAccessor == null || !m_DataAccessor.CheckDataSourceAvailable(ref ex))
                return VersionCheck.NotAvailable;

            if (m_DataAccessor is FileDataAccessor)
            {
                SettingsData stored = SettingsHelper.LoadSettingsData(null, EnvironmentAccessor.CurrentEnvironment.ConnectionString);
                version = stored == null ? -1 : stored.SchemeVersion;
            }
            else
            {
                IPropertiesItemData row = m_DataAccessor.PropertiesGet(Guid.Empty, ConfigDataAccessor.SettingsId, BaseIds.NodeRolePropertyIds.EnvironmentSettings_Environment);
                if (row == null)
                    return VersionCheck.NotAvailable;
                EnvironmentSettings settings = (EnvironmentSettings)SerializerFunctions.GetObjectFromXmlString(typeof(EnvironmentSettings), row.XmlData);
                version = settings == null ? -1 : settings.CurrentSchemeVersion;
            }
            return m_DataAccessor.CheckVersion(version);
        }

        public static void RunUpgradeForFile(int version)
        {
            ((FileDataAccessor)m_DataAccessor).UpgradeFile(version);
        }

        public static void ChangeEnvPassword(string password)
        {
            ((FileDataAccessor)m_DataAccessor).ChangeEnvironmentPassword(password);
            // the file is written again with the new password
            m_DataAccessor.StartTransaction();
            m_DataAccessor.EndTransaction(true);
        }

        public static DateTime GetCurrentDate()
        {
            return m_DataAccessor.GetCurrentDate();
        }

        public static void StartTransaction()
        {
            m_DataAccessor.StartTransaction();
        }

        public static void EndTransaction(bool commit)
        {
            m_DataAccessor.EndTransaction(commit);
            if (!commit)
                ClearCache();
        }

        #endregion

        #region Load and cache

        public static void ClearCache()
        {
            m_Cache.ClearCache();
        }

        private static void LoadItems()
        {
            if (m_Cache.ItemsLoaded)
                return;
            m_Cache.SetBaseItems(m_DataAccessor.BaseItemGetAll(m_UserId));
            m_Cache.ItemsLoaded = true;
            m_StoredItems.Clear();
            foreach (IBaseItem item in m_Cache.BaseItemGetAll())
                m_StoredItems[item.ItemId] = (IBaseItem)((ICloneable)item).Clone();
        }

        /// <summary>
        /// Reads all properties, their usages and the role assignments into the cache.
        /// </summary>
        public static void LoadProperties()
        {
            if (!m_Cache.PropertiesLoaded)
            {
                m_Cache.SetProperties(m_DataAccessor.PropertiesGet(m_UserId));
                m_Cache.PropertiesLoaded = true;
            }
            if (!m_Cache.PropertiesUsageLoaded)
            {
                m_Cache.PropertiesUsageSetList(m_DataAccessor.PropertiesUsageGet(m_UserId));
                m_Cache.PropertiesUsageLoaded = true;
            }
            if (!m_Cache.BaseItemRolesLoaded)
            {
                m_Cache.BaseItemRolesSet(m_DataAccessor.BaseItemRolesGet(Guid.Empty));
                m_Cache.BaseItemRolesLoaded = true;
            }
        }

        /// <summary>
        /// Makes sure the default connection item exists and holds its stored properties in the
        /// cache again (after they were edited).
        /// </summary>
        public static void ReadAndCacheDefaultParameters()
        {
            LoadItems();
            LoadProperties();
            if (m_Cache.BaseItemGet(ID_DEFAULT_CONNECTION) == null)
            {
                BaseItem item = new BaseItem();
                item.ItemId = ID_DEFAULT_CONNECTION;
                item.NodeTypeId = BaseIds.NodeTypeIds.Connection;
                item.Text = "Default";
                BaseItemSet(item);
            }
            m_Cache.PropertiesRemove(ID_DEFAULT_CONNECTION);
            List<IPropertiesItemData> props = m_DataAccessor.PropertiesGet(m_UserId, ID_DEFAULT_CONNECTION);
            m_Cache.SetProperties(props);
        }

        /// <summary>
        /// The root folders (connections, credentials, applications, favorites).
        /// </summary>
        public static List<IBaseItem> GetRootItems()
        {
            LoadItems();
            List<IBaseItem> roots = m_Cache.BaseItemGetChilds(Guid.Empty, m_UserId);
            roots.Sort();
            return roots;
        }

        public static IBaseItem GetRootItem(Guid nodeTypeId)
        {
            return GetRootItems().Find(cp => cp.NodeTypeId == nodeTypeId);
        }

        /// <summary>
        /// Removes the log entries that are older than the retention period of the log settings.
        /// </summary>
        public static void ClearProtocols()
        {
            int days = ConfigDataAccessor.LogSettings.RetentionPeriod;
            if (days <= 0 || m_Offline)
                return;
            foreach (LogTypes type in Enum.GetValues(typeof(LogTypes)))
                m_DataAccessor.LogsRemoveByDays(type, days);
        }

        #endregion

        #region Items

        public static IBaseItem BaseItemGet(Guid itemId)
        {
            LoadItems();
            return m_Cache.BaseItemGet(itemId);
        }

        public static List<IBaseItem> BaseItemGetAll()
        {
            LoadItems();
            return new List<IBaseItem>(m_Cache.BaseItemGetAll());
        }

        public static List<IBaseItem> BaseItemGetChilds(Guid parentId)
        {
            LoadItems();
            List<IBaseItem> childs = m_Cache.BaseItemGetChilds(parentId, m_UserId);
            childs.Sort();
            return childs;
        }

        public static List<IBaseItem> SearchFavoritesItem(Guid itemId)
        {
            LoadItems();
            return m_Cache.SearchFavoritesItem(itemId);
        }

        public static void BaseItemSet(IBaseItem item)
        {
            LoadItems();
            bool exists = m_Cache.BaseItemGet(item.ItemId) != null;
            IBaseItem stored;
            m_StoredItems.TryGetValue(item.ItemId, out stored);
            m_DataAccessor.BaseItemSet(item);
            m_Cache.BaseItemSet(item);
            Journal(exists ? ChangeActionTypes.Update : ChangeActionTypes.Add, ChangeDestinationTypes.Items, typeof(BaseItem), item);
            m_StoredItems[item.ItemId] = (IBaseItem)((ICloneable)item).Clone();
            // the pseudo item of the default connection properties is no item of the tree
            if (item.ItemId == ID_DEFAULT_CONNECTION)
                return;
            if (stored == null)
                AddChangeLogItem(item.ItemId, item.Text, "ItemCreated", new List<string>());
            else
            {
                if (stored.ParentItemId != item.ParentItemId)
                    AddChangeLogItem(item.ItemId, item.Text, "ItemMoved", new List<string>() { ItemText(stored.ParentItemId) + " -> " + ItemText(item.ParentItemId) });
                List<string> changes = XmlChanges(SerializerFunctions.GetXmlStringForObject(typeof(BaseItem), stored),
                    SerializerFunctions.GetXmlStringForObject(typeof(BaseItem), item), "ParentItemId", "Sequence");
                if (changes.Count > 0)
                    AddChangeLogItem(item.ItemId, item.Text, "ItemChangedStandard", changes);
            }
        }

        private static string ItemText(Guid itemId)
        {
            IBaseItem item = m_Cache.BaseItemGet(itemId);
            return item == null ? string.Empty : item.Text;
        }

        public static void BaseItemSequenceSet(IBaseItem item)
        {
            m_DataAccessor.BaseItemSequenceSet(item, m_UserId);
            m_Cache.BaseItemSet(item);
            Journal(ChangeActionTypes.Update, ChangeDestinationTypes.ItemOrder, typeof(BaseItem), item);
        }

        /// <summary>
        /// Stores whether the item sorts its children by name; its children's ParentSort follows.
        /// </summary>
        public static void BaseItemSortSet(IBaseItem item)
        {
            LoadItems();
            m_DataAccessor.BaseItemSortSet(item, m_UserId);
            m_Cache.BaseItemSet(item);
            foreach (IBaseItem child in m_Cache.BaseItemGetChilds(item.ItemId, m_UserId))
                ((BaseItem)child).ParentSort = item.Sort;
            Journal(ChangeActionTypes.Update, ChangeDestinationTypes.ItemSort, typeof(BaseItem), item);
        }

        public static void BaseItemRolesAdd(Guid itemId, Guid roleId)
        {
            m_DataAccessor.BaseItemRolesAdd(itemId, roleId);
            m_Cache.BaseItemRolesSet(itemId, roleId);
            Journal(ChangeActionTypes.Add, ChangeDestinationTypes.ItemRoles, typeof(BaseItemRoleAssignments),
                new BaseItemRoleAssignments() { ItemId = itemId, RoleIds = new List<Guid>() { roleId } });
            AddRoleChangeLogItem(itemId, roleId, "BaseRolesAdded");
        }

        /// <summary>
        /// Copies one item (with its properties, usages and roles) under a new id below
        /// parentId and returns the copy. A subtree is copied by calling this per node.
        /// </summary>
        public static IBaseItem ItemCopy(IBaseItem item, Guid parentId)
        {
            LoadItems();
            LoadProperties();
            Guid newId = Guid.NewGuid();
            m_DataAccessor.ItemCopy(item, newId, parentId);
            m_Cache.ItemCopy(item, newId, parentId);
            IBaseItem copy = m_Cache.BaseItemGet(newId);
            ((BaseItem)copy).ParentSort = m_Cache.BaseItemGet(parentId).Sort;
            m_StoredItems[newId] = (IBaseItem)((ICloneable)copy).Clone();
            AddChangeLogItem(newId, copy.Text, "ItemCopied", new List<string>() { ItemText(item.ParentItemId) + " -> " + ItemText(parentId) });
            if (m_Offline)
            {
                Journal(ChangeActionTypes.Add, ChangeDestinationTypes.Items, typeof(BaseItem), copy);
                foreach (IPropertiesItemData prop in m_Cache.GetPropertiesList(newId))
                    Journal(ChangeActionTypes.Add, ChangeDestinationTypes.ItemProperties, typeof(PropertiesItemData), prop);
                foreach (IPropertiesItemUsage usage in m_Cache.PropertiesUsageGet(newId))
                    Journal(ChangeActionTypes.Add, ChangeDestinationTypes.ItemPropertiesUsages, typeof(PropertiesItemUsage), usage);
                IBaseItemRoleAssignments roles = m_Cache.BaseItemRolesGet(newId);
                if (roles != null)
                    Journal(ChangeActionTypes.Add, ChangeDestinationTypes.ItemRoles, typeof(BaseItemRoleAssignments), roles);
            }
            return copy;
        }

        /// <summary>
        /// Removes the listed items with everything attached to them, reporting progress on bgw.
        /// </summary>
        public static bool BaseItemRemoveList(List<Guid> ids, BackgroundWorker bgw)
        {
            LoadItems();
            int done = 0;
            foreach (Guid id in ids)
            {
                IBaseItem item = m_Cache.BaseItemGet(id);
                if (bgw != null && bgw.WorkerReportsProgress)
                    bgw.ReportProgress(done * 100 / ids.Count, item == null ? string.Empty : item.Text);
                if (bgw != null && bgw.CancellationPending)
                    return false;
                if (!m_DataAccessor.BaseItemRemove(id))
                    return false;
                if (!m_Offline)
                    m_DataAccessor.SecurityAssignmentsGroupItemRemoveAll(id);
                m_Cache.BaseItemRemove(id);
                m_Cache.PropertiesRemove(id);
                m_Cache.PropertiesUsageRemove(id);
                m_Cache.BaseItemRolesRemove(id);
                m_Cache.SecurityAssignmentsGroupItemRemoveAll(id);
                if (item != null)
                    Journal(ChangeActionTypes.Remove, ChangeDestinationTypes.Items, typeof(BaseItem), item);
                m_StoredItems.Remove(id);
                AddChangeLogItem(id, item == null ? string.Empty : item.Text, "ItemDeleted", new List<string>());
                done++;
            }
            return true;
        }

        #endregion

        #region Properties

        /// <summary>
        /// The rows of one item that the current user sees: a personal row wins over the shared
        /// one of the same property.
        /// </summary>
        public static List<IPropertiesItemData> PropertiesGetAll(Guid itemId)
        {
            LoadProperties();
            List<IPropertiesItemData> result = new List<IPropertiesItemData>();
            foreach (IPropertiesItemData prop in m_Cache.GetPropertiesList(itemId))
            {
                if (prop.UserId != Guid.Empty && prop.UserId != m_UserId)
                    continue;
                IPropertiesItemData other = result.Find(cp => cp.PropertiesId == prop.PropertiesId);
                if (other == null)
                    result.Add(prop);
                else if (prop.UserId == m_UserId)
                    result[result.IndexOf(other)] = prop;
            }
            return result;
        }

        /// <summary>
        /// The stored XML of one property row, or an empty string when none is stored.
        /// </summary>
        public static string PropertiesGet(Guid itemId, Guid nodeTypeId, Guid rolePropertyId)
        {
            IPropertiesItemData prop = PropertiesGetAll(itemId).Find(cp => cp.PropertiesId == rolePropertyId);
            return prop == null ? string.Empty : prop.XmlData;
        }

        /// <summary>
        /// The property objects of an item, each deserialised to the type its property page
        /// registered for the node type.
        /// </summary>
        public static List<object> PropertiesItemGet(Guid itemId, Guid nodeTypeId)
        {
            List<object> result = new List<object>();
            foreach (IPropertiesItemData prop in PropertiesGetAll(itemId))
            {
                INodeRoleProperties page = NodeRolePropertiesAccessor.GetNodeTypeProperty(nodeTypeId, prop.PropertiesId) ??
                    NodeRolePropertiesAccessor.GetNodeTypeProperty(prop.PropertiesId);
                if (page == null || page.PropertyDataType == null)
                    continue;
                object obj = SerializerFunctions.GetObjectFromXmlString(page.PropertyDataType, prop.XmlData);
                if (obj != null)
                    result.Add(obj);
            }
            return result;
        }

        public static void PropertiesSet(IPropertiesItemData data)
        {
            LoadProperties();
            IPropertiesItemData old = m_Cache.GetPropertiesList(data.ItemId).Find(cp => cp.PropertiesId == data.PropertiesId && cp.UserId == data.UserId);
            if (old == null && m_RemovedProperties != null && m_RemovedProperties.ItemId == data.ItemId && m_RemovedProperties.PropertiesId == data.PropertiesId &&
                m_RemovedProperties.UserId == data.UserId)
                old = m_RemovedProperties;
            m_RemovedProperties = null;
            INodeRoleProperties page = NodeRolePropertiesAccessor.GetNodeTypeProperty(data.PropertiesId);
            // a page stored for the first time is compared with the page's defaults
            string oldXml = old != null ? old.XmlData : page != null && page.PropertyDataObject != null ?
                SerializerFunctions.GetXmlStringForObject(page.PropertyDataObject.GetType(), page.PropertyDataObject) : null;
            m_DataAccessor.PropertiesSet(data);
            m_Cache.PropertiesSet(data);
            Journal(ChangeActionTypes.Update, ChangeDestinationTypes.ItemProperties, typeof(PropertiesItemData), data);

            // settings rows that no page shows (the program's own state, licence, store version)
            // are no settings a user changes
            List<string> changes = XmlChanges(oldXml, data.XmlData);
            if (changes.Count == 0 || (data.ItemId == ConfigDataAccessor.SettingsId && page == null))
                return;
            bool personal = data.UserId != Guid.Empty;
            if (data.ItemId == ConfigDataAccessor.SettingsId)
                AddChangeLogItem(Guid.Empty, page.Text, personal ? "SettingsChangedPersonal" : "SettingsChangedStandard", changes);
            else
                AddChangeLogItem(data.ItemId, ItemText(data.ItemId), personal ? "ItemChangedPersonal" : "ItemChangedStandard", changes);
        }

        public static List<IPropertiesItemUsage> PropertiesUsageGet(Guid itemId)
        {
            LoadProperties();
            return m_Cache.PropertiesUsageGet(itemId);
        }

        public static IPropertiesItemUsage PropertiesUsageGet(Guid itemId, Guid propertiesId)
        {
            LoadProperties();
            return m_Cache.PropertiesUsageGet(itemId, propertiesId);
        }

        public static void PropertiesUsageSet(IPropertiesItemUsage usage)
        {
            // callers pass null when there is nothing to write
            if (usage == null)
                return;
            LoadProperties();
            IPropertiesItemUsage old = m_Cache.PropertiesUsageGet(usage.ItemId, usage.PropertiesId);
            // no stored usage is read as the default one
            PropertiesUsageTypes oldUsage = old == null ? PropertiesUsageTypes.Default : old.UsageType;
            m_DataAccessor.PropertiesUsageSet(usage);
            m_Cache.PropertiesUsageSet(usage);
            Journal(ChangeActionTypes.Update, ChangeDestinationTypes.ItemPropertiesUsages, typeof(PropertiesItemUsage), usage);
            if (oldUsage == usage.UsageType)
                return;
            INodeRoleProperties page = NodeRolePropertiesAccessor.GetNodeTypeProperty(usage.PropertiesId);
            List<string> changes = new List<string>() { (page == null ? string.Empty : page.Text) + ": " + oldUsage + " -> " + usage.UsageType };
            if (usage.ItemId == ConfigDataAccessor.SettingsId)
                AddChangeLogItem(Guid.Empty, string.Empty, "SettingsUsageChanged", changes);
            else
                AddChangeLogItem(usage.ItemId, ItemText(usage.ItemId), "ItemUsageChanged", changes);
        }

        #endregion

        #region Offline

        /// <summary>
        /// Starts the session from the offline data of the last session (when it ended offline).
        /// </summary>
        public static void InitializeOfflineData()
        {
            if (!File.Exists(OfflineDataFile))
            {
                m_Offline = false;
                return;
            }
            FileDataAccessor file = new FileDataAccessor(OfflineDataFile);
            file.OfflineMode = true;
            m_DataAccessor = file;
            m_OfflineChanges = new OfflineChangeAccessor(OfflineChangesFile);
            m_OfflineChanges.ReadOfflineChanges();
            m_Offline = true;
            ClearCache();
        }

        /// <summary>
        /// Takes a snapshot of all data into the offline file and works on it from now on; the
        /// desktop is told to switch its view.
        /// </summary>
        public static void SwitchToOffline()
        {
            if (m_Offline)
                return;
            LoadItems();
            LoadProperties();
            SecurityGroupGetAll();
            SecurityAssignmentsGroupItemGet(Guid.Empty, Guid.Empty);
            if (m_Cache.ConsoleUserGetAll() == null)
                m_Cache.ConsoleUserSetList(new List<ConsoleUser>());
            XmlDataStruct snapshot = m_Cache.ExportDataFromCacheInXml();
            snapshot.AssignedGroups = new List<Guid>(AssignedGroups);
            snapshot.Logs.AddRange(m_DataAccessor.LogsGet(LogTypes.Logbook, Guid.Empty, DateTime.MaxValue, DateTime.MaxValue, null, null, null));

            Directory.CreateDirectory(OfflineFolder);
            SettingsHelper.SaveDataToSettings(null, snapshot, new SettingsData() { SchemeVersion = 2 }, false, OfflineDataFile);
            FileDataAccessor file = new FileDataAccessor(OfflineDataFile);
            file.OfflineMode = true;
            m_DataAccessor = file;
            m_OfflineChanges = new OfflineChangeAccessor(OfflineChangesFile);
            m_Offline = true;
            ClearCache();
            if (DesktopAccessor.DesktopInterface != null)
                DesktopAccessor.DesktopInterface.SwitchOfflineMode(true);
        }

        /// <summary>
        /// Tries to open the store of the current environment again. On success the session is
        /// online; SaveOfflineChanges then writes the journal to it.
        /// </summary>
        public static bool TryReconnectFromOffline()
        {
            if (!m_Offline)
                return true;
            IDataAccessor offlineStore = m_DataAccessor;
            m_Offline = false;
            bool opened = Initialize();
            Exception ex = null;
            if (!opened || m_DataAccessor == offlineStore || !m_DataAccessor.CheckDataSourceAvailable(ref ex))
            {
                m_DataAccessor = offlineStore;
                m_Offline = true;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Offline: writes the journal to disk. Online: replays the journal on the store and
        /// removes the offline files.
        /// </summary>
        public static void SaveOfflineChanges()
        {
            if (m_OfflineChanges == null)
                return;
            if (m_Offline)
            {
                m_OfflineChanges.SaveOfflineChanges();
                return;
            }
            List<OfflineChangeItem> changes = m_OfflineChanges.GetOfflineChangesList();
            if (changes != null)
            {
                // oldest first
                changes.Sort();
                changes.Reverse();
                m_DataAccessor.StartTransaction();
                try
                {
                    foreach (OfflineChangeItem change in changes)
                        ReplayChange(change);
                    m_DataAccessor.EndTransaction(true);
                }
                catch (Exception)
                {
                    m_DataAccessor.EndTransaction(false);
                    throw;
                }
            }
            m_OfflineChanges.ClearOfflineChanges();
            m_OfflineChanges = null;
            File.Delete(OfflineChangesFile);
            File.Delete(OfflineDataFile);
            ClearCache();
        }

        /// <summary>
        /// The user id of the offline session, found by the logged-in name among the users saved
        /// with the offline data.
        /// </summary>
        public static void SetOfflineUserId()
        {
            List<ConsoleUser> users = m_DataAccessor.ConsoleUserGetAll() ?? m_Cache.ConsoleUserGetAll();
            ConsoleUser user = users == null ? null : users.Find(cp => string.Equals(cp.Username, HelperUser.GetUserWithoutDomain(CurrentUserName), StringComparison.OrdinalIgnoreCase));
            m_UserId = user == null ? Guid.Empty : user.Id;
        }

        private static void Journal(ChangeActionTypes action, ChangeDestinationTypes destination, Type type, object data)
        {
            if (!m_Offline || m_OfflineChanges == null)
                return;
            m_OfflineChanges.AddChange(action, destination, SerializerFunctions.GetXmlStringForObject(type, data));
        }

        private static void ReplayChange(OfflineChangeItem change)
        {
            switch (change.ChangeDestination)
            {
                case ChangeDestinationTypes.Items:
                    BaseItem item = (BaseItem)SerializerFunctions.GetObjectFromXmlString(typeof(BaseItem), change.NewData);
                    if (change.ChangeAction == ChangeActionTypes.Remove)
                    {
                        m_DataAccessor.BaseItemRemove(item.ItemId);
                        m_DataAccessor.SecurityAssignmentsGroupItemRemoveAll(item.ItemId);
                    }
                    else
                        m_DataAccessor.BaseItemSet(item);
                    break;
                case ChangeDestinationTypes.ItemOrder:
                    m_DataAccessor.BaseItemSequenceSet((BaseItem)SerializerFunctions.GetObjectFromXmlString(typeof(BaseItem), change.NewData), m_UserId);
                    break;
                case ChangeDestinationTypes.ItemSort:
                    m_DataAccessor.BaseItemSortSet((BaseItem)SerializerFunctions.GetObjectFromXmlString(typeof(BaseItem), change.NewData), m_UserId);
                    break;
                case ChangeDestinationTypes.ItemProperties:
                    m_DataAccessor.PropertiesSet((PropertiesItemData)SerializerFunctions.GetObjectFromXmlString(typeof(PropertiesItemData), change.NewData));
                    break;
                case ChangeDestinationTypes.ItemPropertiesUsages:
                    m_DataAccessor.PropertiesUsageSet((PropertiesItemUsage)SerializerFunctions.GetObjectFromXmlString(typeof(PropertiesItemUsage), change.NewData));
                    break;
                case ChangeDestinationTypes.ItemRoles:
                    BaseItemRoleAssignments roles = (BaseItemRoleAssignments)SerializerFunctions.GetObjectFromXmlString(typeof(BaseItemRoleAssignments), change.NewData);
                    foreach (Guid roleId in roles.RoleIds)
                        m_DataAccessor.BaseItemRolesAdd(roles.ItemId, roleId);
                    break;
                case ChangeDestinationTypes.Logs:
                    LogItem log = (LogItem)SerializerFunctions.GetObjectFromXmlString(typeof(LogItem), change.NewData);
                    if (change.ChangeAction == ChangeActionTypes.Remove)
                        m_DataAccessor.LogsRemove(log.LogType, log.ItemId, log.LogId == Guid.Empty ? null : new List<Guid>() { log.LogId });
                    else
                    {
                        log.SetTimestampByCode = true;
                        m_DataAccessor.LogsAdd(log);
                    }
                    break;
            }
        }

        #endregion

        #region User and login

        private static string CurrentUserName
        {
            get
            {
                if (!string.IsNullOrEmpty(m_UserName))
                    return m_UserName;
                IvCCIdentity identity = System.Threading.Thread.CurrentPrincipal.Identity as IvCCIdentity;
                return identity == null ? string.Empty : identity.FullName;
            }
        }

        private static SecurityUserTypes CurrentUserType
        {
            get
            {
                selbeTixIdentity identity = System.Threading.Thread.CurrentPrincipal.Identity as selbeTixIdentity;
                if (identity != null && identity.selbeTixAuthType == selbeTixAuthType.SELBETIX_AUTH_USER_PASSWORD)
                    return SecurityUserTypes.InternalUsername;
                return SecurityUserTypes.ActiveDirectory;
            }
        }

        /// <summary>
        /// Makes the named account the current user, creating it in a database store when it is
        /// not known yet. A file store has a single user with the empty id.
        /// </summary>
        public static void SetUserIdByName(string name)
        {
            m_UserName = name;
            m_AssignedGroups = null;
            bool dnsStyle;
            string domain = HelperUser.GetDomainWithoutUser(name, out dnsStyle);
            string user = HelperUser.GetUserWithoutDomain(name);
            int type = (int)CurrentUserType;
            m_UserId = m_DataAccessor.InitializeUser(user, domain, string.Empty, type);
            if (m_UserId == Guid.Empty && m_DataAccessor is SqlDataAccessor)
            {
                m_UserId = Guid.NewGuid();
                m_DataAccessor.InitializeUser(m_UserId, user, domain, string.Empty, type);
            }
        }

        /// <summary>
        /// Gives the current account a new login name. NewLogin: the name belongs to another
        /// account already; RestartApplication: the change could not be written.
        /// </summary>
        public static ChangeLoginUserResult ChangeLoginUser(string name, selbeTixPrincipal principal, bool internalUser)
        {
            SqlDataAccessor sql = m_DataAccessor as SqlDataAccessor;
            if (sql == null)
                return ChangeLoginUserResult.UserChanged;
            bool dnsStyle;
            string domain = HelperUser.GetDomainWithoutUser(name, out dnsStyle);
            string user = HelperUser.GetUserWithoutDomain(name);
            SecurityUserTypes type = internalUser ? SecurityUserTypes.InternalUsername : SecurityUserTypes.ActiveDirectory;
            try
            {
                if (!sql.UserCheckUpdate(user, domain, string.Empty, type))
                    return ChangeLoginUserResult.NewLogin;
                sql.UserUpdate(m_UserId, domain, string.Empty, user, type);
            }
            catch (Exception)
            {
                return ChangeLoginUserResult.RestartApplication;
            }
            return ChangeLoginUserResult.UserChanged;
        }

        private static List<KeyValuePair<IPropertiesItemData, string>> m_ClearPasswords;

        /// <summary>
        /// Reads every stored credential password in clear text with the current key, before the
        /// key changes. False when a password cannot be read.
        /// </summary>
        public static bool ChangeLoginPwdBefore()
        {
            LoadItems();
            LoadProperties();
            m_ClearPasswords = new List<KeyValuePair<IPropertiesItemData, string>>();
            foreach (IPropertiesItemData prop in m_Cache.PropertiesGetAll())
            {
                if (prop.PropertiesId != BaseIds.NodeRolePropertyIds.CredentialProperties)
                    continue;
                CredentialsProperties creds = (CredentialsProperties)SerializerFunctions.GetObjectFromXmlString(typeof(CredentialsProperties), prop.XmlData);
                if (creds == null)
                    return false;
                if (creds.Password == null)
                    continue;
                try
                {
                    m_ClearPasswords.Add(new KeyValuePair<IPropertiesItemData, string>(prop, prileno.vSIT2.vSecureIT2.GetClearTextPassword(creds.Password)));
                }
                catch (Exception)
                {
                    // a password known to be unreadable stays as it is
                    if (!InvalidCredPaswords.Contains(prop.ItemId))
                        return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Stores the passwords read by ChangeLoginPwdBefore again, encrypted with the new key.
        /// </summary>
        public static void ChangeLoginPwdAfter()
        {
            if (m_ClearPasswords == null)
                return;
            foreach (KeyValuePair<IPropertiesItemData, string> pair in m_ClearPasswords)
            {
                CredentialsProperties creds = (CredentialsProperties)SerializerFunctions.GetObjectFromXmlString(typeof(CredentialsProperties), pair.Key.XmlData);
                creds.Password = prileno.vSIT2.vSecureIT2.SetClearTextPassword(pair.Value);
                PropertiesItemData data = new PropertiesItemData();
                data.ItemId = pair.Key.ItemId;
                data.UserId = pair.Key.UserId;
                data.PropertiesId = pair.Key.PropertiesId;
                data.XmlData = SerializerFunctions.GetXmlStringForObject(typeof(CredentialsProperties), creds);
                PropertiesSet(data);
                InvalidCredPaswords.Remove(data.ItemId);
            }
            m_ClearPasswords = null;
        }

        /// <summary>
        /// Lists the credential items whose password the current key cannot read.
        /// </summary>
        internal static void CheckCredentialPasswords()
        {
            LoadProperties();
            InvalidCredPaswords = new List<Guid>();
            foreach (IPropertiesItemData prop in m_Cache.PropertiesGetAll())
            {
                if (prop.PropertiesId != BaseIds.NodeRolePropertyIds.CredentialProperties)
                    continue;
                CredentialsProperties creds = (CredentialsProperties)SerializerFunctions.GetObjectFromXmlString(typeof(CredentialsProperties), prop.XmlData);
                try
                {
                    if (creds != null)
                        prileno.vSIT2.vSecureIT2.GetClearTextPassword(creds.Password);
                }
                catch (Exception)
                {
                    InvalidCredPaswords.Add(prop.ItemId);
                }
            }
        }

        public static List<ConsoleUser> ConsoleUserGetAll()
        {
            if (m_Offline)
                return null;
            if (!m_Cache.ConsoleUsersLoaded)
            {
                m_Cache.ConsoleUserSetList(m_DataAccessor.ConsoleUserGetAll());
                m_Cache.ConsoleUsersLoaded = true;
            }
            return m_Cache.ConsoleUserGetAll();
        }

        public static void UserDelete(Guid userId)
        {
            m_DataAccessor.UserDelete(userId);
            m_Cache.ConsoleUserDelete(userId);
        }

        /// <summary>
        /// Drops the stored login configuration of a user, so the user sets a new password at the
        /// next login.
        /// </summary>
        public static void UserResetPwd(Guid userId)
        {
            m_DataAccessor.PropertiesRemove(ConfigDataAccessor.SettingsId, BaseIds.NodeRolePropertyIds.UserSettings_Internal, userId);
            m_DataAccessor.StartTransaction();
            m_DataAccessor.EndTransaction(true);
            m_Cache.PropertiesRemove(new PropertiesItemData() { ItemId = ConfigDataAccessor.SettingsId, PropertiesId = BaseIds.NodeRolePropertyIds.UserSettings_Internal, UserId = userId });
        }

        #endregion

        #region Permissions

        public static List<SecurityGroup> SecurityGroupGetAll()
        {
            if (!m_Cache.SecurityGroupsLoaded)
            {
                m_Cache.SecurityGroupSetList(m_DataAccessor.SecurityGroupGetAll() ?? new List<SecurityGroup>());
                m_Cache.SecurityGroupsLoaded = true;
            }
            return m_Cache.SecurityGroupGetAll();
        }

        public static SecurityGroup SecurityGroupGet(Guid groupId)
        {
            SecurityGroupGetAll();
            return m_Cache.SecurityGroupGet(groupId);
        }

        /// <summary>
        /// The security idents a group holds on an item; the first call loads all assignments.
        /// </summary>
        public static List<string> SecurityAssignmentsGroupItemGet(Guid groupId, Guid itemId)
        {
            if (!m_Cache.SecurityAssignmentsLoaded)
            {
                List<SecurityGroupAssignments> all = m_DataAccessor.SecurityAssignmentsAllGet();
                if (all != null)
                    m_Cache.SecurityAssignmentsAddList(all);
                m_Cache.SecurityAssignmentsLoaded = true;
            }
            return m_Cache.SecurityAssignmentsGroupItemGet(groupId, itemId);
        }

        private static List<Guid> ReadAssignedGroups()
        {
            List<Guid> groups = new List<Guid>();
            string user = HelperUser.GetUserWithoutDomain(CurrentUserName);
            foreach (SecurityGroup group in SecurityGroupGetAll())
            {
                if (group.GroupUsers != null && group.GroupUsers.Exists(cp => string.Equals(cp.Username, user, StringComparison.OrdinalIgnoreCase)))
                    groups.Add(group.GroupId);
            }
            List<Guid> stored = null;
            if (m_DataAccessor is IDataAccessorSecurity && !m_Offline)
                stored = ((IDataAccessorSecurity)m_DataAccessor).GetAllAssignedGroupsForUsername(user);
            else if (m_DataAccessor is FileDataAccessor)
                stored = ((FileDataAccessor)m_DataAccessor).GetAssignedGroups();
            if (stored != null)
                groups.AddRange(stored.FindAll(cp => !groups.Contains(cp)));
            return groups;
        }

        public static bool SecurityIsAdministrator()
        {
            if (!ConfigDataAccessor.PermissionsSettings.ActivatePermissions)
                return true;
            return AssignedGroups.Contains(SecurityGroup.AdminGroupId);
        }

        /// <summary>
        /// A global right (not bound to an item).
        /// </summary>
        public static bool SecurityItemIsAllowedForIdent(string ident)
        {
            return SecurityItemIsAllowedForIdent(Guid.Empty, ident);
        }

        /// <summary>
        /// True when permissions are off, for administrators, and when a group of the user holds
        /// the ident on the item. An item without assignments of the user's groups inherits them
        /// from its parents, up to the global assignments.
        /// </summary>
        public static bool SecurityItemIsAllowedForIdent(Guid itemId, string ident)
        {
            if (SecurityIsAdministrator())
                return true;
            SecurityAssignmentsGroupItemGet(Guid.Empty, Guid.Empty);
            List<Guid> groups = AssignedGroups;
            Guid current = itemId;
            for (int depth = 0; depth < 1000; depth++)
            {
                List<SecurityGroupAssignments> assignments = m_Cache.SecurityAssignmentsItemGet(current).FindAll(cp => groups.Contains(cp.GroupId));
                if (assignments.Count > 0)
                    return assignments.Exists(cp => cp.SecurityIdents != null && cp.SecurityIdents.Contains(ident));
                if (current == Guid.Empty)
                    return false;
                IBaseItem item = BaseItemGet(current);
                current = item == null ? Guid.Empty : item.ParentItemId;
            }
            return false;
        }

        #endregion

        #region Logs

        public static List<LogItem> LogsGet(LogTypes logType, Guid itemId)
        {
            return m_DataAccessor.LogsGet(logType, itemId, DateTime.MaxValue, DateTime.MaxValue, null, null, null);
        }

        internal static List<LogItem> LogsGet(LogTypes logType, Guid itemId, DateTime startDate, DateTime endDate)
        {
            return m_DataAccessor.LogsGet(logType, itemId, startDate, endDate, null, null, null);
        }

        public static void LogsRemove(LogTypes logType, Guid itemId, List<Guid> logIds)
        {
            m_DataAccessor.LogsRemove(logType, itemId, logIds);
            if (logIds == null)
                Journal(ChangeActionTypes.Remove, ChangeDestinationTypes.Logs, typeof(LogItem), new LogItem() { LogType = logType, ItemId = itemId });
            else
                foreach (Guid id in logIds)
                    Journal(ChangeActionTypes.Remove, ChangeDestinationTypes.Logs, typeof(LogItem), new LogItem() { LogType = logType, ItemId = itemId, LogId = id });
        }

        private static void AddLog(LogTypes logType, Guid itemId, string itemName, string username, Type detailsType, object details)
        {
            LogItem log = new LogItem();
            log.LogType = logType;
            log.ItemId = itemId;
            log.ItemName = itemName ?? string.Empty;
            log.Username = username;
            log.Computername = Environment.MachineName;
            log.Details = SerializerFunctions.GetXmlStringForObject(detailsType, details);
            m_DataAccessor.LogsAdd(log);
            Journal(ChangeActionTypes.Add, ChangeDestinationTypes.Logs, typeof(LogItem), log);
        }

        public static void AddLogbookItem(Guid itemId, string text)
        {
            IBaseItem item = BaseItemGet(itemId);
            AddLog(LogTypes.Logbook, itemId, item == null ? string.Empty : item.Text, CurrentUserName, typeof(LogbookDetails), new LogbookDetails() { Details = text });
        }

        public static void AddChangeLogItem(Guid itemId, string itemName, string action, List<string> changes)
        {
            AddLog(LogTypes.Change, itemId, itemName, CurrentUserName, typeof(ChangeLogDetails), new ChangeLogDetails() { Action = action, Changes = changes });
        }

        public static void AddSecurityLogItem(string user, bool login, bool successful)
        {
            AddLog(LogTypes.Security, Guid.Empty, string.Empty, user, typeof(SecurityLogDetails), new SecurityLogDetails() { Login = login, Successful = successful });
        }

        public static void AddHistoryItem(Guid itemId, string itemName, string protocol, string computer, string user, bool disconnect)
        {
            AddLog(LogTypes.History, itemId, itemName, CurrentUserName, typeof(ConnectionLogDetails),
                new ConnectionLogDetails() { ConnectionProtocol = protocol, ConnectToComputer = computer, ConnectWithUser = user, Disconnect = disconnect });
        }

        private static void AddRoleChangeLogItem(Guid itemId, Guid roleId, string action)
        {
            INodeRole role = NodeRolesAccessor.GetNodeRole(roleId);
            AddChangeLogItem(itemId, ItemText(itemId), action, new List<string>() { role == null ? roleId.ToString() : role.Text });
        }

        /// <summary>
        /// "Name: old -> new" for each value of the new data that the old one (may be null) holds
        /// otherwise, a missing value being empty. The data are XML as SerializerFunctions stores
        /// it; values are found by element name, those of repeated names joined. Passwords are named
        /// without their values.
        /// </summary>
        internal static List<string> XmlChanges(string oldXml, string newXml, params string[] skip)
        {
            List<string> changes = new List<string>();
            Dictionary<string, string> old = XmlValues(oldXml);
            foreach (KeyValuePair<string, string> value in XmlValues(newXml))
            {
                string before;
                old.TryGetValue(value.Key, out before);
                if (Array.IndexOf(skip, value.Key) >= 0 || (before ?? string.Empty) == value.Value)
                    continue;
                changes.Add(value.Key.Contains("Password") ? value.Key : value.Key + ": " + before + " -> " + value.Value);
            }
            return changes;
        }

        private static Dictionary<string, string> XmlValues(string xml)
        {
            Dictionary<string, string> values = new Dictionary<string, string>();
            if (string.IsNullOrEmpty(xml))
                return values;
            try
            {
                XmlReaderSettings settings = new XmlReaderSettings() { DtdProcessing = DtdProcessing.Prohibit, XmlResolver = null };
                using (XmlReader reader = XmlReader.Create(new MemoryStream(Convert.FromBase64String(xml)), settings))
                {
                    foreach (XElement element in XDocument.Load(reader).Root.Descendants())
                    {
                        if (element.HasElements)
                            continue;
                        string key = element.Name.LocalName;
                        values[key] = values.ContainsKey(key) ? values[key] + ", " + element.Value : element.Value;
                    }
                }
            }
            catch (FormatException)
            {
            }
            catch (XmlException)
            {
            }
            return values;
        }

        /// <summary>
        /// Error log entry for a reported exception; nothing is written before a store is open,
        /// and a failing write is dropped so that reporting an error raises none.
        /// </summary>
        [ThreadStatic]
        private static bool m_WritingErrorLog;

        internal static void AddErrorLogItem(CloudAdminAPI.Access.MessageTypes type, Exception ex)
        {
            // A store that fails to write reports that failure as a message, which lands here again.
            if (m_DataAccessor == null || m_WritingErrorLog)
                return;
            ErrorLogDetails details = new ErrorLogDetails();
            details.ErrorLogType = type == CloudAdminAPI.Access.MessageTypes.Warning ? ErrorLogTypes.Warning : ErrorLogTypes.Error;
            details.Message = ex.Message;
            details.StackTrace = ex.StackTrace;
            try
            {
                m_WritingErrorLog = true;
                AddLog(LogTypes.Error, Guid.Empty, string.Empty, CurrentUserName, typeof(ErrorLogDetails), details);
            }
            catch (Exception)
            {
            }
            finally
            {
                m_WritingErrorLog = false;
            }
        }

        #endregion

        #region Properties dialog and security groups

        /// <summary>
        /// The roles assigned to an item (an empty list when it has none).
        /// </summary>
        public static List<Guid> BaseItemRolesGet(Guid itemId)
        {
            LoadProperties();
            IBaseItemRoleAssignments roles = m_Cache.BaseItemRolesGet(itemId);
            return roles == null || roles.RoleIds == null ? new List<Guid>() : new List<Guid>(roles.RoleIds);
        }

        public static void BaseItemRolesRemove(Guid itemId, Guid roleId)
        {
            m_DataAccessor.BaseItemRolesRemove(itemId, roleId);
            m_Cache.BaseItemRolesRemove(itemId, roleId);
            AddRoleChangeLogItem(itemId, roleId, "BaseRolesRemoved");
        }

        /// <summary>
        /// Removes the stored row of one property page of an item for one user (Guid.Empty: the shared row).
        /// </summary>
        public static void PropertiesRemove(Guid itemId, Guid propertiesId, Guid userId)
        {
            LoadProperties();
            m_RemovedProperties = m_Cache.GetPropertiesList(itemId).Find(cp => cp.PropertiesId == propertiesId && cp.UserId == userId);
            m_DataAccessor.PropertiesRemove(itemId, propertiesId, userId);
            m_Cache.PropertiesRemove(new PropertiesItemData() { ItemId = itemId, PropertiesId = propertiesId, UserId = userId });
        }

        public static void SecurityGroupSet(SecurityGroup group)
        {
            SecurityGroupGetAll();
            m_DataAccessor.SecurityGroupSet(group);
            m_Cache.SecurityGroupSet(group);
            m_AssignedGroups = null;
        }

        public static void SecurityGroupRemove(Guid groupId)
        {
            SecurityGroupGetAll();
            SecurityAssignmentsGroupItemGet(Guid.Empty, Guid.Empty);
            m_DataAccessor.SecurityGroupRemove(groupId);
            m_Cache.SecurityGroupRemove(groupId);
            m_AssignedGroups = null;
        }

        public static void SecurityGroupUsersAdd(SecurityGroupUsers user)
        {
            SecurityGroupGetAll();
            m_DataAccessor.SecurityGroupUsersAdd(user);
            m_Cache.SecurityGroupUsersSet(user);
            m_AssignedGroups = null;
        }

        public static void SecurityGroupUsersRemove(SecurityGroupUsers user)
        {
            SecurityGroupGetAll();
            m_DataAccessor.SecurityGroupUsersRemove(user);
            m_Cache.SecurityGroupUsersRemove(user);
            m_AssignedGroups = null;
        }

        /// <summary>
        /// Stores the idents a group holds on an item (Guid.Empty: the global rights); no idents remove the assignment.
        /// </summary>
        public static void SecurityIdentsOfGroupSet(SecurityGroupAssignments assignments)
        {
            SecurityAssignmentsGroupItemGet(Guid.Empty, Guid.Empty);
            m_DataAccessor.SecurityIdentsOfGroupSet(assignments);
            m_Cache.SecurityAssignmentsGroupItemSetList(assignments);
        }

        #endregion

        #region Data import

        /// <summary>
        /// Removes all items, properties, usages, roles and logs of the store; the root folders
        /// come back with the next read.
        /// </summary>
        public static void ClearAll()
        {
            m_DataAccessor.ClearAll(m_UserId);
            ClearCache();
        }

        /// <summary>
        /// Writes a log entry as given (an imported entry keeps its own time stamp).
        /// </summary>
        public static void LogsAdd(LogItem log)
        {
            m_DataAccessor.LogsAdd(log);
            Journal(ChangeActionTypes.Add, ChangeDestinationTypes.Logs, typeof(LogItem), log);
        }

        /// <summary>
        /// Adds or updates a console user under a given id.
        /// </summary>
        public static void InitializeUser(Guid userId, string username, string domain, string sid, int type)
        {
            m_DataAccessor.InitializeUser(userId, username, domain, sid, type);
        }

        #endregion

        /// <summary>
        /// Every stored row of an item's properties, the shared one and the personal ones (data optimizer).
        /// </summary>
        public static List<IPropertiesItemData> PropertiesGetRows(Guid itemId)
        {
            LoadProperties();
            return m_Cache.GetPropertiesList(itemId);
        }

        /// <summary>
        /// Starts polling the terminal sessions of open connections.
        /// </summary>
        public static void InitializeSessionWatcher()
        {
            SessionWatcher.Instance.StartWatching();
        }
    }
}
