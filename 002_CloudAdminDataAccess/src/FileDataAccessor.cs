using System;
using System.Windows.Forms;
using System.Collections.Generic;
using DevComponents.DotNetBar;
using CloudAdminAPI;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Security;
using BaseItem = CloudAdminAPI.DataObjects.BaseItem;

namespace CloudAdminDataAccess
{
    /// <summary>
    /// This Driver can be used to save the information in a JALVOTRO Remote Desktop File
    /// </summary>
    public class FileDataAccessor : IDataAccessor
    {
        #region Private members

        private int m_EnvironmentVersion = 0;
        private XmlDataStruct xmlData;
        private SettingsData settingsData;
        private int FileVersion = 2;
        private List<int> VersionUpdatePossible = new List<int> { 0, 1 };
        private string m_FileLocation = string.Empty;
        private Exception m_InitError;
        private bool m_FileError = false;
        private bool m_SaveImmediately = true;
        private string m_EnvironmentPassword = string.Empty;

        #endregion

        #region Public members

        /// <summary>
        /// If the property is set the class will read the passed xml data
        /// (the Init() method won't be called in this case)
        /// It will also be set to null after the data is read so the class
        /// won't try to read the file again
        /// </summary>
        /// <param name="data">The xml data object</param>
        public void SetXmlData(XmlDataStruct data)
		{
			xmlData = data;
		}

        /// <summary>
        /// If set to true the data for this class will not be written to the
        /// data source at all
        /// </summary>
        public bool OfflineMode = false;

        /// <summary>
        /// Set this to true if you want to export/import settings
        /// </summary>
        public bool ExportImportData = false;

        /// <summary>
        /// If this is set to true a backup file will be created when the settings file
        /// could be read successfully
        /// </summary>
        public static bool CreateBackup = false;

        /// <summary>
        /// If true the file could not be read because an error occoured
        /// </summary>
        public bool NoFileRead = false;

        /// <summary>
        /// If true the file could not be read because of the wrong password
        /// </summary>
        public bool PwdReadError = false;

        /// <summary>
        /// False if the file was read but no data could be loaded from it
        /// </summary>
        public bool InitializedSuccessfully = true;

        #endregion

        #region Public constructor

        /// <summary>
        /// Constructor for standard file handling (without encryption)
        /// </summary>
        /// <param name="fileLocation">The full path of the file to store the data in</param>
		public FileDataAccessor(string fileLocation)
		{
            m_FileLocation = fileLocation;
            m_EnvironmentPassword = string.Empty;
            Init(false);
        }

        /// <summary>
        /// Constructor for standard file handling (without encryption).
        /// Set doNotReadContent to true if you don't want to read any content.
        /// This is used by the decryption form where only the environment
        /// version should be read.
        /// </summary>
        /// <param name="fileLocation">The full path of the file to store the data in</param>
        /// <param name="doNotReadContent">Set to true if you don't want to read any content</param>
        public FileDataAccessor(string fileLocation, bool doNotReadContent)
        {
            m_FileLocation = fileLocation;
            m_EnvironmentPassword = string.Empty;
            Init(doNotReadContent);
        }

        /// <summary>
        /// Constructor for file handling when the content is encrypted using
        /// the given password
        /// </summary>
        /// <param name="fileLocation">The full path of the file to store the data in</param>
        /// <param name="password">The password</param>
        public FileDataAccessor(string fileLocation, string password)
        {
            m_FileLocation = fileLocation;
            m_EnvironmentPassword = password;
            Init(false);
        }

        #endregion

        #region Public IDataAccessor implementation methods

        /// <summary>
        /// Returns the version of the environment (0, 1 or 2)
        /// </summary>
        public int EnvironmentVersion
        {
            get
            {
                return m_EnvironmentVersion;
            }
        }

        /// <summary>
        /// Returns true whenever the main file exists, even if it could not be read and no ".bak"
        /// file sits next to it (NoFileRead is then set and InitializedSuccessfully cleared); only
        /// a declined backup prompt yields false and sets NoFileRead.
        /// </summary>
        private bool Init(bool doNotReadContent)
        {
            if (System.IO.File.Exists(m_FileLocation))
            {
                // ReadXml returns false only when loading throws. A file that loads to null still
                // counts as read and is flagged through InitializedSuccessfully instead.
                if (!ReadXml(doNotReadContent))
                {
                    // Try to read the backup
                    string backupLocation = m_FileLocation + ".bak";
                    if (System.IO.File.Exists(backupLocation))
                    {
                        // Runs a modal dialog, so this accessor must be built on a UI thread.
                        // Choosing Yes overwrites the main file with the backup and starts over.
                        // If the backup cannot be read either, the same prompt appears again.
                        if (TaskDialog.Show(new TaskDialogInfo("JALVOTRO-RemoteDesktop", eTaskDialogIcon.DataError, Properties.Resources.FileCouldNotBeRead_Title, Properties.Resources.FileCouldNotBeRead_UseBackup, eTaskDialogButton.YesNo)) == eTaskDialogResult.Yes)
                        {
                            // Use the backup
                            System.IO.File.Copy(backupLocation, m_FileLocation, true);
                            // The recursion reads the restored copy through the same path,
                            // including the backup check.
                            return Init(doNotReadContent);
                        }
                        else
                        {
                            NoFileRead = true;
                            return false;
                        }
                    }
                    NoFileRead = true;
                    InitializedSuccessfully = false;
                }
                return true;
            }
            else
            {
                try
                {
                    // A directory that cannot be created is not fatal here. The error is kept in
                    // m_InitError and m_FileError, and CheckDataSourceAvailable reports it later.
                    string theDir = System.IO.Path.GetDirectoryName(m_FileLocation);
                    if (!System.IO.Directory.Exists(theDir))
                    {
                        System.IO.Directory.CreateDirectory(theDir);
                    }
                }
                catch (Exception ex)
                {
                    m_InitError = ex;
                    m_FileError = true;
                }

                // Initialize a new blank structure and save it to the file (to make sure it is there)
                xmlData = new XmlDataStruct();
                // SaveXml does nothing while m_SaveImmediately is false, so it is forced on for
                // this first write.
                m_SaveImmediately = true;
                SaveXml();

                return true;
            }
        }

        /// <summary>
        /// Only the encryption flag of existing settings is switched here; nothing is written until
        /// the next SaveXml. Before the first save, settingsData is null, and the flag is taken
        /// from the password when SaveXml creates it.
        /// </summary>
        public void ChangeEnvironmentPassword(string password)
        {
            m_EnvironmentPassword = password;
            if (settingsData != null)
                settingsData.Encrypted = !string.IsNullOrEmpty(m_EnvironmentPassword);
        }

        /// <summary>
        /// Open the connection to the data source
        /// This is not used by this driver since there is no long-term connection needed
        /// </summary>
        /// <returns>Always true</returns>
        public bool OpenConnection()
        {
            return true;
        }

        /// <summary>
        /// Update the file to the most current format version
        /// </summary>
        /// <param name="currentVersion">The file format version to Update from</param>
        /// <returns>True for success otherwise false</returns>
        public bool UpgradeFile(int currentVersion)
        {
            if (currentVersion == 0)
            {
                foreach (BaseItem baseItem in xmlData.BaseItems)
                {
                    if (!baseItem.Private)
                    {
                        baseItem.Private = true;
                    }
                }
            }

            // When settingsData is still null, SaveXml creates it with SchemeVersion = FileVersion
            // anyway.
            if (settingsData != null)
                settingsData.SchemeVersion = FileVersion;
            SaveXml();

            return true;
        }

        /// <summary>
        /// Checks the given version
        /// </summary>
        public VersionCheck CheckVersion(int version)
        {
            if (version == FileVersion)
            {
                return VersionCheck.Valid;
            }
            else
            {
                if (VersionUpdatePossible.Contains(version))
                {
                    return VersionCheck.UpdateNeeded;
                }
                else
                {
                    return VersionCheck.NotSupported;
                }
            }
        }

        /// <summary>
        /// Checks if the xml file is created
        /// </summary>
        /// <returns></returns>
        public bool CheckDataSourceAvailable(ref Exception ex)
        {
            return !m_FileError;
        }

        /// <summary>
        /// Gets the database create date
        /// The method is not implemented here - the result is always the actual time of System!
        /// </summary>
        /// <returns></returns>
        public DateTime GetCreateDate()
        {
            return DateTime.Now;
        }

        /// <summary>
        /// Gets the database current date (some rdbms could have different dates than the current date of System)
        /// The method is not implemented here - the result is always the actual time of System!
        /// </summary>
        /// <returns></returns>
        public DateTime GetCurrentDate()
        {
            return DateTime.Now;
        }

        /// <summary>
        /// Returns the license information
        /// The method is not implemented here - the result is always an empty string!
        /// </summary>
        /// <returns></returns>
        public string GetLicenseText()
        {
            return string.Empty;
        }

        #endregion

        #region Private methods

        /// <summary>
        /// Skipped entirely inside a transaction, so edits made between StartTransaction and
        /// EndTransaction exist only in memory until EndTransaction.
        /// </summary>
        private void SaveXml()
        {
            if (!m_SaveImmediately)
                return;

            // settingsData is created on the first save only. Later saves keep its Encrypted flag
            // and SchemeVersion unless ChangeEnvironmentPassword or UpgradeFile change them.
            if (settingsData == null)
            {
                settingsData = new SettingsData();
                settingsData.Encrypted = !string.IsNullOrEmpty(m_EnvironmentPassword);
                settingsData.SchemeVersion = FileVersion;
            }               

            SettingsHelper.SaveDataToSettings(null, xmlData, settingsData, settingsData.Encrypted,m_EnvironmentPassword, m_FileLocation);
        }

        /// <summary>
        /// Returns false only when loading throws. A null result returns true and clears
        /// InitializedSuccessfully, and the caller then skips the backup prompt.
        /// </summary>
        private bool ReadXml(bool doNotReadContent)
        {
            try
            {
                // In this mode only the scheme version is read, for the decryption form. xmlData
                // is left as it was, and no backup is made.
                if (doNotReadContent)
                {
                    SettingsData savesettingData = SettingsHelper.LoadSettingsData(null, m_FileLocation);
                    m_EnvironmentVersion = savesettingData.SchemeVersion;
                }
                else
                {

                int environmentVersion = 0;
                bool pwdError = false;
                xmlData = SettingsHelper.LoadDataFromSettingsFile(null, m_FileLocation, m_EnvironmentPassword,doNotReadContent, out environmentVersion,out pwdError);
                    PwdReadError = pwdError;
                // CreateBackup is static and is cleared after the first attempt, so at most one
                // ".bak" copy is made per process for all instances. A failed copy is ignored, so
                // a read never fails because of it.
                if (CreateBackup && xmlData != null)
                {
                    CreateBackup = false;
                    try
                    {
                        System.IO.File.Copy(m_FileLocation, m_FileLocation + ".bak",true);
                    }
                    catch (Exception)
                    {
                    }
                }
                m_EnvironmentVersion = environmentVersion;
                }
            }
            catch (Exception)
            {
                // With a password set, any load exception is treated as a wrong password. Without
                // one, only the return value reports the failure.
                if (!string.IsNullOrEmpty(m_EnvironmentPassword))
                    PwdReadError = true;
                return false;
            }
            // Reached only when the load did not throw. A null xmlData leaves later member calls
            // without data, which is why InitializedSuccessfully is cleared.
            if (xmlData == null)
            {
                    InitializedSuccessfully = false;
            }
            else
            {
                if (CreateBackup && !doNotReadContent)
                {
                    CreateBackup = false;
                    try
                    {
                        System.IO.File.Copy(m_FileLocation, m_FileLocation + ".bak", true);
                    }
                    catch (Exception)
                    {
                    }
                }
            }
            return true;
        }

        #endregion

        #region Transaction methods

        /// <summary>
        /// Suppresses all writes until EndTransaction. Changes still go into the in-memory lists
        /// immediately.
        /// </summary>
        public void StartTransaction()
        {
            m_SaveImmediately = false;
        }

        /// <summary>
        /// commit is not consulted. In-memory changes cannot be rolled back, so both values save
        /// the current state.
        /// </summary>
        public void EndTransaction(bool commit)
        {
            m_SaveImmediately = true;
            SaveXml();
        }

        #endregion

		#region Methods for BaseItem

        /// <summary>
		/// Removes a BaseItem
		/// </summary>
		/// <param name="itemId"></param>
		/// <returns></returns>
		public bool BaseItemRemove(Guid itemId)
		{
            IBaseItem baseItem = xmlData.BaseItems.Find(delegate(BaseItem cp) { return cp.ItemId == itemId; });
            if (baseItem != null)
                xmlData.BaseItems.Remove((BaseItem)baseItem);

		    // Remove all assignments for this item
            PropertiesRemove(itemId);
		    BaseItemRolesRemove(itemId);
            PropertiesUsageRemove(itemId);

		    SaveXml();
		    return true;
		}

		/// <summary>
		/// Adds/Updates a JALVOTROSys.Model.BaseItem
		/// </summary>
		public bool BaseItemSet(IBaseItem baseItem)
		{
		    // A null item is ignored and still reports success.
		    if (baseItem == null)
		        return true;

            BaseItem checkIfExists = xmlData.BaseItems.Find(delegate(BaseItem cp) { return cp.ItemId == baseItem.ItemId; });
		    if (checkIfExists != null)
		        xmlData.BaseItems.Remove(checkIfExists); // Remove

		    // the parent's sort, which the database store reads from the parent's row
		    BaseItem parent = xmlData.BaseItems.Find(cp => cp.ItemId == baseItem.ParentItemId);
		    if (parent != null)
		        ((BaseItem)baseItem).ParentSort = parent.Sort;
		    xmlData.BaseItems.Add((BaseItem)baseItem); // and Add new

		    SaveXml();
			return true;
		}

        /// <summary>
        /// Stores the item's sort, and gives its children the ParentSort that the database store
        /// reads from the parent's row. userId is not used.
        /// </summary>
        public bool BaseItemSortSet(IBaseItem baseItem, Guid userId)
        {
			IBaseItem checkIfExists = xmlData.BaseItems.Find(delegate(BaseItem cp) { return cp.ItemId == baseItem.ItemId; });
			if (checkIfExists != null)
				xmlData.BaseItems.Remove((BaseItem)checkIfExists); // Remove
			xmlData.BaseItems.Add((BaseItem)baseItem); // and Add new
			foreach (BaseItem child in xmlData.BaseItems.FindAll(cp => cp.ParentItemId == baseItem.ItemId))
				child.ParentSort = baseItem.Sort;
			SaveXml();
			return true;
        }

        /// <summary>
        /// Updates the sequence value of BaseItem
		/// </summary>
		public bool BaseItemSequenceSet(IBaseItem baseItem, System.Guid userId)
		{
			IBaseItem checkIfExists = xmlData.BaseItems.Find(delegate(BaseItem cp) { return cp.ItemId == baseItem.ItemId; });
			if (checkIfExists != null)
				xmlData.BaseItems.Remove((BaseItem)checkIfExists); // Remove
			xmlData.BaseItems.Add((BaseItem)baseItem); // and Add new
			SaveXml();
			return true;
		}
		
		/// <summary>
		/// Gets a Data.Model.BaseItem by ItemId
		/// </summary>
		/// <param name="itemId"></param>
		/// <param name="userId"></param>
		/// <returns></returns>
		public IBaseItem BaseItemGet(Guid itemId, Guid userId)
		{
            // Returns the stored instance itself, so changes to it alter the data before any save.
            IBaseItem baseItem = xmlData.BaseItems.Find(delegate(BaseItem cp) { return cp.ItemId == itemId; });
		    return baseItem;
		}

		/// <summary>
		/// Gets all BaseItem and the root nodes
		/// </summary>
		/// <param name="userId"></param>
		/// <returns></returns>
		public List<IBaseItem> BaseItemGetAll(Guid userId)
		{
		    #region Credentials folder
            if (BaseItemGet(new Guid("16C28A47-16AD-42B9-85BA-9DE886E1A1C9"), Guid.Empty) == null)
            {
                BaseItem item = new BaseItem();
                item.ItemId = new Guid("16C28A47-16AD-42B9-85BA-9DE886E1A1C9");
                item.NodeTypeId = BaseIds.NodeTypeIds.FolderCredentials;
                item.Text = "Credentials";
                item.Private = true;
                item.Sequence = 0;
                item.ParentSort = false;
                item.ImageId = new Guid("CFEC3AD2-3FD8-4F43-B0EB-DE71E2C5949F");

                BaseItemSet(item);
            }
        #endregion

            #region Connections Folder
            if (BaseItemGet(new Guid("A49EC8A7-829D-4F7B-93CC-45212E2C2A0C"), Guid.Empty) == null)
            {
                BaseItem item = new BaseItem();
                item.ItemId = new Guid("A49EC8A7-829D-4F7B-93CC-45212E2C2A0C");
                item.NodeTypeId = BaseIds.NodeTypeIds.FolderConnections;
                item.Text = "Connections";
                item.Private = true;
                item.Sequence = 1;
                item.ParentSort = false;
                item.ImageId = new Guid("5CE4F004-5D7B-41CC-92C6-B5F44FB3D0DB");

                BaseItemSet(item);
            }
            #endregion

            #region Applications folder
            if (BaseItemGet(new Guid("547F8066-BB00-45C0-85B7-98B4F73B9477"), Guid.Empty) == null)
            {
                BaseItem item = new BaseItem();
                item.ItemId = new Guid("547F8066-BB00-45C0-85B7-98B4F73B9477");
                item.NodeTypeId = BaseIds.NodeTypeIds.FolderApplications;
                item.Text = "Applications";
                item.Private = true;
                item.Sequence = 2;
                item.ParentSort = false;
                item.ImageId = new Guid("4372B065-0E1C-488F-A913-C353C1E16431");

                BaseItemSet(item);
            }
            #endregion

            #region Favorites Folder

            if (BaseItemGet(new Guid("DD8F83D8-5F59-4F4D-A164-71D47FD8ABF2"), Guid.Empty) == null)
            {
                BaseItem item = new BaseItem();
                item.ItemId = new Guid("DD8F83D8-5F59-4F4D-A164-71D47FD8ABF2");
                item.NodeTypeId = BaseIds.NodeTypeIds.FavoritesFolder;
                item.Text = "Favorites";
                item.Private = true;
                item.Sequence = 3;
                item.ParentSort = false;
                item.ImageId = new Guid("CEBE0C92-EDFE-420E-B861-39ABD9BBDB15");

                BaseItemSet(item);
            }

            #endregion

            // now create the return list
            List<IBaseItem> ret = new List<IBaseItem>();
            foreach (BaseItem item in xmlData.BaseItems)
            {
                // The flag is changed on the stored root item itself, not on a copy. The change is
                // written with the next save.
                if (item.ParentItemId == Guid.Empty)
                    // the default sql includes the ParentSort setting in the return values but for root nodes
                    // there should never be a value there
                    item.ParentSort = false;

                ret.Add(item);
            }
            // Order follows the comparison that BaseItem defines. The list itself is new, but the
            // items are the stored instances.
            ret.Sort();
            return ret;
		}
		
		/// <summary>
		/// Gets all child BaseItems of a given parent
		/// </summary>
		/// <param name="parentId"></param>
		/// <param name="userId"></param>
		/// <returns></returns>
		public List<IBaseItem> BaseItemGetChilds(Guid parentId, Guid userId)
		{
			// Returns children in storage order, unsorted. BaseItemSet moves updated items to the
			// end of that order.
			List<BaseItem> items = xmlData.BaseItems.FindAll(delegate(BaseItem cp) { return cp.ParentItemId == parentId; });
            List<IBaseItem> ret = new List<IBaseItem>();
		    foreach (BaseItem item in items)
		    {
		        ret.Add(item);
		    }
		    return ret;
		}

		#endregion
		
		#region Methods for Assignment Role and Properties of BaseItem 

		/// <summary>
		/// Cpoies the item with the roles and properties to a new item
		/// </summary>
		public bool ItemCopy(IBaseItem item, Guid copyItemId, Guid parentCopyItemId)
		{
            // the BaseItem
            Guid itemId = item.ItemId;
			BaseItem copyItem = (BaseItem) ((BaseItem) item).Clone();
			copyItem.ItemId = copyItemId;
			copyItem.ParentItemId = parentCopyItemId;
			BaseItem parent = xmlData.BaseItems.Find(cp => cp.ItemId == parentCopyItemId);
			if (parent != null)
				copyItem.ParentSort = parent.Sort;
			xmlData.BaseItems.Add(copyItem);

            // the Properties assigned
			List<IPropertiesItemData> dataColl = PropertiesGet(Guid.Empty, itemId);
			foreach (PropertiesItemData propData in dataColl)
			{
                PropertiesItemData copyPropData = (PropertiesItemData)propData.Clone();
				copyPropData.ItemId = copyItemId;
                xmlData.Properties.Add(copyPropData);
			}

            // and the usages of properties
            List<IPropertiesItemUsage> usageCool = PropertiesUsageGet(Guid.Empty, itemId);
			foreach (PropertiesItemUsage propUsage in usageCool)
			{
			    PropertiesItemUsage copyPropUsage = (PropertiesItemUsage)propUsage.Clone();
			    copyPropUsage.ItemId = copyItemId;
			    xmlData.PropertiesUsage.Add(copyPropUsage);
			}

            // and the Roles
			List<IBaseItemRoleAssignments> roles = BaseItemRolesGet(itemId);
			foreach (BaseItemRoleAssignments roleAssign in roles)
			{
			    BaseItemRoleAssignments copyRole = (BaseItemRoleAssignments)roleAssign.Clone();
			    copyRole.ItemId = copyItemId;
			    xmlData.Roles.Add(copyRole);
			}

		    // Nothing is saved until every collection has been copied, so the file never holds a
		    // partial copy.
		    SaveXml();
		    return true;
		}
		
		/// <summary>
		/// Gets the role assignments for the given item
		/// </summary>
		/// <param name="itemId">The unique id of the item (if empty then the roles of all items will be returned)</param>
		/// <returns></returns>
		public List<IBaseItemRoleAssignments> BaseItemRolesGet(Guid itemId)
		{
		    List<BaseItemRoleAssignments> coll;
			if (itemId == Guid.Empty) // if Item is empty then the roles of all items will be returned
				coll = xmlData.Roles;
			else
                coll = xmlData.Roles.FindAll(delegate(BaseItemRoleAssignments cp) { return cp.ItemId == itemId; });

		    List<IBaseItemRoleAssignments> ret = new List<IBaseItemRoleAssignments>();
			foreach (BaseItemRoleAssignments role in coll)
			{
			    ret.Add(role);
			}
		    return ret;
		}

		/// <summary>
		/// Adds a role for the given item
		/// </summary>
		/// <param name="itemId"></param>
		/// <param name="roleId"></param>
		/// <returns></returns>
		public bool BaseItemRolesAdd(Guid itemId, Guid roleId)
		{
			// Each item has at most one assignment record holding a list of role ids. A role that
			// is already in the list is not added a second time.
			IBaseItemRoleAssignments assignFnd = xmlData.Roles.Find(delegate(BaseItemRoleAssignments cp) { return cp.ItemId == itemId; });
			if (assignFnd == null)
			{
                BaseItemRoleAssignments assign = new BaseItemRoleAssignments();
                assign.ItemId = itemId;
                assign.RoleIds = new List<Guid>();
                assign.RoleIds.Add(roleId);
			    xmlData.Roles.Add(assign);
			}
			else
			{
				if (!assignFnd.RoleIds.Contains(roleId))
					assignFnd.RoleIds.Add(roleId);
			}
			SaveXml();
			return true;
		}

		/// <summary>
		/// Removes all assigned roles of the given item
		/// </summary>
		/// <param name="itemId"></param>
		/// <returns></returns>
		public bool BaseItemRolesRemove(Guid itemId)
		{
            xmlData.Roles.RemoveAll(delegate(BaseItemRoleAssignments cp) { return cp.ItemId == itemId; });
			SaveXml();
			return true;
		}

		/// <summary>
		/// Removes the role from assignments but not all
		/// </summary>
		/// <param name="itemId"></param>
		/// <param name="roleId"></param>
		/// <returns></returns>
		public bool BaseItemRolesRemove(Guid itemId, Guid roleId)
		{
			// Saves even when the item or role was not found. A record whose list becomes empty is
			// kept.
			IBaseItemRoleAssignments assignFnd = xmlData.Roles.Find(delegate(BaseItemRoleAssignments cp) { return cp.ItemId == itemId; });
			if (assignFnd != null)
			{
				if (assignFnd.RoleIds.Contains(roleId))
					assignFnd.RoleIds.Remove(roleId);
			}
			SaveXml();

            return true;
		}

		/// <summary>
		/// Does not save. BaseItemRemove relies on its own later SaveXml to write this change.
		/// </summary>
		private bool PropertiesRemove(Guid itemId)
		{
            xmlData.Properties.RemoveAll(delegate(PropertiesItemData cp) { return cp.ItemId == itemId; });
			return true;
		}

        /// <summary>
        /// Matches on the exact (item, property, user) key and does not save. The removal is
        /// written with the next SaveXml.
        /// </summary>
        public bool PropertiesRemove(Guid itemId, Guid rolePropertyId, Guid userId)
        {
			PropertiesItemData propFound = xmlData.Properties.Find(delegate(PropertiesItemData cp) { return cp.ItemId == itemId && cp.PropertiesId == rolePropertyId && cp.UserId == userId; });
			if (propFound != null)
			    xmlData.Properties.Remove(propFound);

		    return true;
        }

		/// <summary>
		/// Sets a Data.Model.BaseItemData to a given entry
		/// </summary>
		/// <param name="data"></param>
		/// <returns></returns>
		public bool PropertiesSet(IPropertiesItemData data)
		{
			PropertiesItemData propFound = xmlData.Properties.Find(delegate(PropertiesItemData cp) { return cp.ItemId == data.ItemId && cp.PropertiesId == data.PropertiesId && cp.UserId == data.UserId; });
			if (propFound != null)
                xmlData.Properties.Remove(propFound);

            PropertiesItemData newData = new PropertiesItemData();
			newData.ItemId = data.ItemId;
            newData.UserId = data.UserId;
            newData.PropertiesId = data.PropertiesId;
            newData.XmlData = data.XmlData;
            xmlData.Properties.Add(newData);
			SaveXml();
			return true;
		}

		/// <summary>
		/// Removes all usages assigned to the given item
		/// </summary>
		/// <param name="itemId"></param>
		/// <returns></returns>
		public bool PropertiesUsageRemove(Guid itemId)
		{
            xmlData.PropertiesUsage.RemoveAll(delegate(PropertiesItemUsage cp) { return cp.ItemId == itemId; });
			return true;
		}

		/// <summary>
		/// Sets a Data.Model.BaseItemPropertiesUsage to a given entry
		/// </summary>
		/// <param name="data"></param>
		/// <returns></returns>
		public bool PropertiesUsageSet(IPropertiesItemUsage data)
		{
			PropertiesItemUsage propFound = xmlData.PropertiesUsage.Find(delegate(PropertiesItemUsage cp) { return cp.ItemId == data.ItemId && cp.PropertiesId == data.PropertiesId && cp.UserId == data.UserId; });
			if (propFound != null)
				xmlData.PropertiesUsage.Remove(propFound);
            xmlData.PropertiesUsage.Add((PropertiesItemUsage)data);
			return true;
		}

		/// <summary>
		/// Removes the Data.Model.BaseItemPropertiesUsage of a given entry
		/// </summary>
		/// <param name="data"></param>
		/// <returns></returns>
		public bool PropertiesUsageRemove(IPropertiesItemUsage data)
		{
			PropertiesItemUsage propFound = xmlData.PropertiesUsage.Find(delegate(PropertiesItemUsage cp) { return cp.ItemId == data.ItemId && cp.PropertiesId == data.PropertiesId && cp.UserId == data.UserId; });
			if (propFound != null)
				xmlData.PropertiesUsage.Remove(propFound);
			return true;
		}

		/// <summary>
		/// Gets all Data.Model.BaseItemData entrys
		/// </summary>
		/// <returns></returns>
        public List<IPropertiesItemData> PropertiesGet(Guid userId)
		{
			return _PropertiesGet(userId, Guid.Empty, Guid.Empty);
		}
		/// <summary>
		/// Gets all Data.Model.BaseItemData entrys by ItemId
		/// </summary>
		/// <param name="itemId"></param>
		/// <param name="userId"></param>
		/// <returns></returns>
        public List<IPropertiesItemData> PropertiesGet(Guid userId, Guid itemId)
		{
			return _PropertiesGet(userId, itemId, Guid.Empty);
		}
		/// <summary>
		/// Gets a Data.Model.BaseItemData entry 
		/// </summary>
		/// <param name="itemId"></param>
		/// <param name="rolePropertyId"></param>
		/// <param name="userId"></param>
		/// <returns></returns>
		public IPropertiesItemData PropertiesGet(Guid userId, Guid itemId, Guid rolePropertyId)
		{
            List<IPropertiesItemData> propList = _PropertiesGet(userId, itemId, rolePropertyId);
		    if (propList.Count > 0)
		        return propList[0];

		    return null;
		}
		/// <summary>
		/// Helper method
		/// </summary>
		/// <param name="itemId"></param>
		/// <param name="rolePropertyId"></param>
		/// <param name="userId"></param>
		/// <returns></returns>
		public List<IPropertiesItemData> _PropertiesGet(Guid userId, Guid itemId, Guid rolePropertyId)
		{
            List<IPropertiesItemData> retVal = new List<IPropertiesItemData>();
            try
            {
                Guid lastItemId = Guid.Empty;
                Guid lastRolePropId = Guid.Empty;
                PropertiesItemData cur = null;
                List<PropertiesItemData> propList;
		        if (itemId.Equals(Guid.Empty))
		        {
		            propList = xmlData.Properties;
		        }
		        else
		        {
		            if (!rolePropertyId.Equals(Guid.Empty))
		            {
		                propList =
		                    xmlData.Properties.FindAll(
		                        delegate(PropertiesItemData cp) {return cp.ItemId == itemId && cp.PropertiesId == rolePropertyId;});
		            }
		            else
		            {
                        propList = xmlData.Properties.FindAll(delegate(PropertiesItemData cp) { return cp.ItemId == itemId;});
		            }
		        }

                foreach (PropertiesItemData data in propList)
                {
                    if (lastItemId != data.ItemId || lastRolePropId != data.PropertiesId)
                    {
                        cur = new PropertiesItemData();
                        cur.ItemId = data.ItemId;
                        cur.PropertiesId = data.PropertiesId;
                        //read if only the user settings for this OfflineMode
                        if (OfflineMode)
                            cur.UserId = data.UserId;
                        else
                            cur.UserId = userId;
                        cur.XmlData = data.XmlData;
                        retVal.Add(cur);
                    }
                }

            }
			catch (Exception)	{}
			finally
			{
			}

			return retVal;
		}
		
		
		/// <summary>
		/// Gets the entrys of the table "Data.Model.BaseItemPropertiesUsage" 
		/// by userId
		/// </summary>
		/// <param name="userId"></param>
		/// <returns></returns>
        public List<IPropertiesItemUsage> PropertiesUsageGet(Guid userId)
		{
			return _PropertiesUsageGet(userId, Guid.Empty, Guid.Empty);
		}
		
		/// <summary>
		/// Gets the entrys of the table Data.Model.BaseItemPropertiesUsage" 
		/// by userId and itemId
		/// </summary>
		/// <param name="userId"></param>
		/// <param name="itemId"></param>
		/// <returns></returns>
        public List<IPropertiesItemUsage> PropertiesUsageGet(Guid userId, Guid itemId)
		{
			return _PropertiesUsageGet(userId, itemId, Guid.Empty);
		}
		/// <summary>
		/// Gets a Data.Model.BaseItemPropertiesUsage entry
		/// </summary>
		/// <param name="userId"></param>
		/// <param name="itemId"></param>
		/// <param name="rolePropertyId"></param>
		/// <returns></returns>
		public IPropertiesItemUsage PropertiesUsageGet(Guid userId, Guid itemId, Guid rolePropertyId)
		{
            List<IPropertiesItemUsage> usageList = _PropertiesUsageGet(userId, itemId, rolePropertyId);
		    if (usageList.Count > 0)
		        return usageList[0];

		    return null;
		}
		
		/// <summary>
		/// Helper to get entrys by parameters set
		/// </summary>
		/// <param name="userId"></param>
		/// <param name="itemId"></param>
		/// <param name="rolePropertyId"></param>
		/// <returns></returns>
        public List<IPropertiesItemUsage> _PropertiesUsageGet(Guid userId, Guid itemId, Guid rolePropertyId)
        {
            List<IPropertiesItemUsage> retVal = new List<IPropertiesItemUsage>();
            List<PropertiesItemUsage> propList = null;
            try
            {
                Guid lastItemId = Guid.Empty;
                Guid lastRolePropId = Guid.Empty;

                if (itemId.Equals(Guid.Empty))
		        {
		            propList = xmlData.PropertiesUsage;
		        }
		        else
		        {
		            if (!rolePropertyId.Equals(Guid.Empty))
		            {
		                propList =
		                    xmlData.PropertiesUsage.FindAll(
		                        delegate(PropertiesItemUsage cp) {return cp.ItemId == itemId && cp.PropertiesId == rolePropertyId;});
		            }
		            else
		            {
                        propList = xmlData.PropertiesUsage.FindAll(delegate(PropertiesItemUsage cp) { return cp.ItemId == itemId;});
		            }
		        }
            }
            catch (Exception){}
            finally
            {
            }
            if (propList != null)
            {
                foreach (PropertiesItemUsage data in propList)
                {
                         retVal.Add(data);
                }
            }
            return retVal;
        }
		
		#endregion
		
		#region Methods for ConsoleUser
		
		/// <summary>
		/// Adds a user if not exists
        /// This method is only used if AD integration is available
        ///   In this case it is important to track the localy usages
        ///   by user id and split it from other users
		/// </summary>
		/// <param name="user"></param>
        public void ConsoleUserAdd(ConsoleUser user)
		{
		}

		/// <summary>
		/// Adds or updates a user
        /// This method is only used if AD integration is available
        ///   In this case it is important to track the localy usages
        ///   by user id and split it from other users
		/// </summary>
		/// <param name="username"></param>
		/// <param name="domain"></param>
		/// <param name="sid"></param>
		/// <param name="type"></param>
		/// <returns></returns>
		public Guid InitializeUser(string username, string domain, string sid, int type)
		{
            return Guid.Empty;
		}
		
		/// <summary>
		/// Adds or updates a user
        /// This method is only used if AD integration is available
        ///   In this case it is important to track the localy usages
        ///   by user id and split it from other users
		/// </summary>
		/// <param name="username"></param>
		/// <param name="domain"></param>
		/// <param name="sid"></param>
		/// <param name="type"></param>
		/// <returns></returns>
		public void InitializeUser(Guid userId, string username, string domain, string sid, int type)
		{
		}

		/// <summary>
		/// Gets all users
		/// </summary>
		/// <returns></returns>
        public List<ConsoleUser> ConsoleUserGetAll()
        {
            return null;
        }

		/// <summary>
		/// Gets all Security Groups
		/// </summary>
		/// <returns></returns>
        public List<SecurityGroup> SecurityGroupGetAll()
		{
            return xmlData.SecurityGroups;
		}

		/// <summary>
		/// Removes a security group
		/// </summary>
		/// <param name="groupId"></param>
		/// <returns></returns>
        public bool SecurityGroupRemove(Guid groupId)
		{
            return true;
		}

		/// <summary>
		/// Sets a security group (insert/update)
		/// </summary>
		/// <param name="group"></param>
		/// <returns></returns>
		public bool SecurityGroupSet(SecurityGroup group)
		{
            return true;
		}

		/// <summary>
		/// Removes a security group references
		/// </summary>
		/// <param name="groupUsers"></param>
		/// <returns></returns>
		public bool SecurityGroupUsersRemove(SecurityGroupUsers groupUsers)
		{
            return true;
		}

		/// <summary>
		/// Adds a sequrity group assignment
		/// </summary>
		/// <param name="groupUsers"></param>
		/// <returns></returns>
	    public bool SecurityGroupUsersAdd(SecurityGroupUsers groupUsers)
		{
            return true;
        }

		/// <summary>
		/// Sets assignments for a given users/group and item
		/// </summary>
		/// <param name="assignments"></param>
		/// <returns></returns>
	    public bool SecurityIdentsOfGroupSet(SecurityGroupAssignments assignments)
		{
            return true;
		}

		/// <summary>
		/// Gets all security identity assignments for a given users , group id and item id
		/// </summary>
		/// <param name="groupId"></param>
		/// <param name="itemId"></param>
		/// <returns></returns>
        public List<string> SecurityAssignmentsGroupItemGet(Guid groupId, Guid itemId)
		{
            return null;
		}

		/// <summary>
		/// Gets all security assignments
		/// </summary>
		/// <returns></returns>
        public List<SecurityGroupAssignments> SecurityAssignmentsAllGet()
		{
            return xmlData.SecurityGroupAssignments;
		}

		/// <summary>
		/// Removes all assignments entry of a given group id and item id
		/// </summary>
		/// <param name="itemId"></param>
		/// <returns></returns>
	    public bool SecurityAssignmentsGroupItemRemoveAll(Guid itemId)
		{
            return true;
		}
		
		#endregion

		#region Logging methods

		/// <summary>
		/// Adds a LogItem
		/// </summary>
		/// <param name="item"></param>
		/// <returns></returns>
		public bool LogsAdd(LogItem item)
		{
		    if (!item.SetTimestampByCode)
		        item.Timestamp = DateTime.Now;

		    item.LogId = Guid.NewGuid();

		    if (xmlData.Logs == null)
		        xmlData.Logs = new List<LogItem>();

		    xmlData.Logs.Add(item);
		    SaveXml();
		    return true;
		}

		/// <summary>
		/// Removes logs for the given LogTypes and with the given ItemId
		/// </summary>
		/// <param name="logType">The log type is any case(required)</param>
		/// <param name="itemId">The item id the logs are for(if Guid.Empty no itemId is specified)</param>
		/// <param name="logIds">The log ids(if null not logIds is specified)</param>
		/// <returns></returns>
		public bool LogsRemove(LogTypes logType, Guid itemId, List<Guid> logIds)
		{
		    if (xmlData.Logs == null)
		        xmlData.Logs = new List<LogItem>();

            // Guid.Empty means any item. A null logIds means any id within the type, and otherwise
            // only the listed ids are removed.
            if (itemId != Guid.Empty)
            {
                if (logIds == null)
                {
                    xmlData.Logs.RemoveAll(delegate(LogItem cp) { return cp.ItemId == itemId && cp.LogType == logType; });
                }
                else
                {
                    xmlData.Logs.RemoveAll(
                        delegate(LogItem cp) { return cp.ItemId == itemId && cp.LogType == logType && logIds.Contains(cp.LogId); });
                }
            }
            else
            {
                if (logIds == null)
                {
                    xmlData.Logs.RemoveAll(delegate(LogItem cp) { return cp.LogType == logType; });
                }
                else
                {
                    xmlData.Logs.RemoveAll(
                        delegate(LogItem cp) { return cp.LogType == logType && logIds.Contains(cp.LogId); });
                }
            }

            xmlData.Logs.RemoveAll(delegate(LogItem cp) { return cp.ItemId == itemId && cp.LogType == logType && logIds.Contains(cp.LogId); });
		    SaveXml();
		    return true;
		}

		/// <summary>
		/// Removes logs of LogTypes older than a given days
		/// </summary>
		/// <param name="logType">The log type is any case(required)</param>
		/// <param name="days">The days older than to remove</param>
		public void LogsRemoveByDays(LogTypes logType, int days)
		{
            if (xmlData.Logs == null)
                xmlData.Logs = new List<LogItem>();

            xmlData.Logs.RemoveAll(delegate(LogItem cp) { return cp.LogType == logType && cp.Timestamp.AddDays(days) < DateTime.Now;});
		    SaveXml();
		}

        /// <summary>
        /// Removes the older logs above the given count of LogTypes
        /// </summary>
        /// <param name="logType">The log type is any case(required)</param>
        /// <param name="count">The count of the logs entrys</param>
        public void LogsRemoveByCount(LogTypes logType, int count)
        {
            // Zero or a negative count keeps everything.
            if (count <= 0)
                return;

            if (xmlData.Logs == null)
                xmlData.Logs = new List<LogItem>();

            List<LogItem> tempList = xmlData.Logs.FindAll(delegate(LogItem cp) { return cp.LogType == logType;});

            // Also returns when count is exactly the number of entries, because nothing would be
            // left to remove.
            if (count > tempList.Count)
                return; // not enough entrys

            // After sorting by LogItem's own comparison, the first count entries are kept and the
            // rest are removed. Example: 5 entries with count 3 removes the 4th and 5th.
            tempList.Sort();
            tempList.RemoveRange(0,count);

            foreach (LogItem item in tempList)
            {
                xmlData.Logs.Remove(item);
            }


            SaveXml();
        }

		/// <summary>
		/// Gets the log by log types, itemid and a startdate and a endate
		/// </summary>
		/// <param name="logType">The log type is any case(required)</param>
		/// <param name="itemId">The item id or Guid.Empty for all</param>
		/// <param name="startDate">The start date or DateTime.MaxValue for all</param>
		/// <param name="endDate">The end date or DateTime.MaxValue for all</param>
		/// <param name="itemName">The item name or empty if all</param>
		/// <param name="username">The username or empty if all</param>
		/// <param name="computer">The computer or empty if all</param>
		/// <returns></returns>
        public List<LogItem> LogsGet(LogTypes logType, Guid itemId, DateTime startDate, DateTime endDate,string itemName,string username,string computer)
		{
		    if (xmlData.Logs == null)
		        xmlData.Logs = new List<LogItem>();

		    List<LogItem> tempList = xmlData.Logs.FindAll(delegate(LogItem cp) { return cp.LogType == logType;});


		    Guid defaultId = Guid.Empty;
		    if (!defaultId.Equals(itemId)) tempList = tempList.FindAll(delegate(LogItem cp) { return cp.ItemId == itemId;});

		    if (!startDate.Equals(DateTime.MaxValue)) tempList = tempList.FindAll(delegate(LogItem cp) { return cp.Timestamp > startDate;});
		    if (!endDate.Equals(DateTime.MaxValue)) tempList = tempList.FindAll(delegate(LogItem cp) { return cp.Timestamp < endDate; });

		    if (!string.IsNullOrEmpty(itemName)) tempList = tempList.FindAll(delegate(LogItem cp) { return cp.ItemName.Contains(itemName); });
            if (!string.IsNullOrEmpty(username)) tempList = tempList.FindAll(delegate(LogItem cp) { return cp.Username.Contains(username); });
            if (!string.IsNullOrEmpty(computer)) tempList = tempList.FindAll(delegate(LogItem cp) { return cp.Computername.Contains(computer); });

		    return tempList;
		}
		#endregion


        /// <summary>
        /// Removes all data from the file
        /// </summary>
        /// <param name="currentUserId"></param>
		public void ClearAll(Guid currentUserId)
        {
            xmlData.BaseItems.Clear();
            if (xmlData.Logs != null)
                xmlData.Logs.Clear();
            xmlData.Properties.Clear();
            xmlData.PropertiesUsage.Clear();
            xmlData.Roles.Clear();
            SaveXml();
        }

        /// <summary>
        /// Removes all properties assigned to a user
        /// </summary>
        /// <param name="userId"></param>
        public void UserDelete(Guid userId)
        {
        }
		
		/// <summary>
		/// List of all group ids we are member of.
        /// This method is only used if AD integration is available
        ///   In this case it is important to track the localy usages
        ///   by user id and split it from other users
		/// </summary>
		/// <returns></returns>
		public List<Guid> GetAssignedGroups()
		{
            // Returns the internal list itself.
            return xmlData.AssignedGroups;
		}

    }
}
