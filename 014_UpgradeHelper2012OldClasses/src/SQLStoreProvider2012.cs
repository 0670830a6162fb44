/*
 * Reads folders, connections, credentials, external applications, history, server log entries and
 * icons from a SQL store through stored procedures on an IDbProvider, and maps each row into the
 * matching parameter object. OpenConnection and CloseConnection keep a reference count around one
 * shared m_DbProvider. Most readers use that shared provider directly, so the caller must open a
 * connection before calling them, while the server log and subitem readers build a provider of
 * their own. ReadBackupTables loads the backup tables into the public lists and backupIndex, and
 * GetSubCredentials then answers from that memory instead of the database. Credential resolution
 * climbs from a connection or folder through GetFolder until a Personal or Default setting
 * decides.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Xml.Serialization;
using CloudAdminAPI.User;
using CloudAdminCommon.User;
using CommonHelper.Helper;
using prileno.vSIT2;
using prileno.vSIT;

namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// Public class that SQLStoreProvider holds database information.
    /// </summary>
    public class SQLStoreProvider2012 : IStoreProvider
    {
        /// <summary>
        /// Shared provider created by the first OpenConnection and set to null when the last
        /// CloseConnection runs; every reader that uses m_DbProvider needs it non-null, which means
        /// a connection must be open.
        /// </summary>
        private IDbProvider m_DbProvider;
        private string m_UserFullName;
        private string m_UserFullNameNT4;
        /// <summary>
        /// Nesting depth of OpenConnection calls. Only the call that moves it from 0 to 1 creates a
        /// provider, and only a CloseConnection at 1 or below releases it.
        /// </summary>
        private int m_ConnCount;

        // for password change
        private bool m_GetAllCredentialsForPwdChange = false;
        /// <summary>
        /// Write-only flag: there is no getter, and the value is only stored in the field above.
        /// </summary>
        public bool GetAllCredentialsForPwdChange
        {
            set
            {
                m_GetAllCredentialsForPwdChange = value;
            }
        }

        /// <summary>
        /// The same string every fresh provider in this class is built from, whether shared or
        /// local.
        /// </summary>
        public string ConnectionString
        {
            get { return m_ConnectionString; }
        }

        #region backup upgrade properties
        /// <summary>
        /// Filled only by ReadBackupTables, with each ParentId taken from backupIndex;
        /// GetSubCredentials filters this list instead of querying.
        /// </summary>
        List<CredentialsParams> backupCredentials = new List<CredentialsParams>();
        /// <summary>
        /// This list and the three after it are filled by ReadBackupTables. Every call only
        /// appends, so calling it twice leaves each entry in the list twice.
        /// </summary>
        public List<OldCredUsageData> backupOldCredUsage = new List<OldCredUsageData>();
        public List<OldItemOrder> backupOldItemOrder = new List<OldItemOrder>();
        public List<OldItemSort> backupOldItemSort = new List<OldItemSort>();
        public List<OldConfigData> backupOldConfig = new List<OldConfigData>();
        /// <summary>
        /// Maps item Id to ParentItemId from the first backup table; when an Id appears more than
        /// once, the first parent read is kept.
        /// </summary>
        public Dictionary<int, int> backupIndex = new Dictionary<int, int>(); 
        #endregion 

        private string m_ConnectionString = string.Empty;

        /// <summary>
        /// Constructor for the SQLStoreProvider.
        /// </summary>
        /// <param name="connectionString">Connection string.</param>
        public SQLStoreProvider2012(string connectionString)
        {
            // The string is only stored here; no provider exists until OpenConnection or one of
            // the self-contained readers runs.
            m_ConnectionString = connectionString;
            // The identity is cast to selbeTixIdentity, so an identity of any other type throws
            // InvalidCastException while the object is being constructed.
            if (((selbeTixIdentity)selbeTixUser.GetUserIdentity()).selbeTixAuthType == selbeTixAuthType.AzureAD)
            {
                // For this auth type the full name keeps its case and also serves as the NT4 name.
                m_UserFullName = selbeTixUser.GetUserIdentity().FullName;
                m_UserFullNameNT4 = m_UserFullName;
            }
            else
            {
                // For other auth types the name is lowercased with the current culture, and the
                // NT4 form comes from the identity separately.
                m_UserFullName = selbeTixUser.GetUserIdentity().FullName.ToLower();
                m_UserFullNameNT4 = selbeTixUser.GetUserIdentity().FullNameNT4;
            }
        }

        #region TypeConverter
        /// <summary>
        /// Convert vRD Type to object Type
        /// </summary>
        /// <returns>object type (connection, credentials, external app, all)</returns>
        private static ObjectTypes GetObjectTypeFromvRDType(string type)
        {
            // Any type string not matched below, including a differently cased one such as
            // "connection", yields ObjectTypes.All, because the switch compares strings exactly.
            ObjectTypes returnValue = ObjectTypes.All;
            switch (type)
            {
                // The strings must match the Type column values that vRDGetAllSubItems returns,
                // because GetSubItemsWithoutSecurity passes that column straight in.
                case "Connection": returnValue = ObjectTypes.vRD_Connection; break;
                case "Credential": returnValue = ObjectTypes.vRD_CredentialsPublic; break;
                case "CredentialPrivate": returnValue = ObjectTypes.vRD_CredentialsPrivate; break;
                case "ExternalApp": returnValue = ObjectTypes.vRD_ExternalApplications; break;
                case "Folder": returnValue = ObjectTypes.vRD_Folder; break;
                case "CredFolder": returnValue = ObjectTypes.vRD_CredentialsFolder; break;
                case "AppFolder": returnValue = ObjectTypes.vRD_ExternalApplicationsFolder; break;
            }
            return returnValue;
        }

        /// <summary>
        /// Convert vRD Folder Type to object Type
        /// </summary>
        /// <returns>object type (connection, credentials, external app, all)</returns>
        private static ObjectTypes GetObjectTypeFromvRDFolderType(FolderTypes type)
        {
            // A folder type with no case below maps to ObjectTypes.All.
            ObjectTypes returnValue = ObjectTypes.All;           
            switch (type)
            {
                case FolderTypes.ConnectionFolder: returnValue = ObjectTypes.vRD_Folder; break;
                case FolderTypes.CredFolder: returnValue = ObjectTypes.vRD_CredentialsFolder; break;
                case FolderTypes.AppFolder: returnValue = ObjectTypes.vRD_ExternalApplicationsFolder;  break;
            }
            return returnValue;
        }

        #endregion

        /// <summary>
        /// Read index table from SQL store
        /// </summary>
        public void ReadIndexTable()
        {
            try
            {
                // The connection is opened inside the try so that the finally block's
                // CloseConnection balances it even when the query or a row read throws.
                OpenConnection();
                m_DbProvider.SetCommand("vRDReadIndexTable");
                DataSet ds = m_DbProvider.ExecuteDataSet();

                // Each row's four columns go through the same helpers the other readers use.
                foreach (DataRow row in ds.Tables[0].Rows)
                {
                    Helper.GetIntFromDataRow(row, "Id");
                    Helper.GetIntFromDataRow(row, "ParentItemId");
                    Helper.GetStringFromDataRow(row, "Type");
                    Helper.GetStringFromDataRow(row, "ParentType");
                }
            }
            catch (Exception)
            {
                /* do nothing */
            }
            finally
            {
                CloseConnection();
            }
        }

        /// <summary>
        /// Returns the full user name of the current user.
        /// </summary>
        /// <returns>Returns the full user name of the current user.</returns>
        public string UserFullName
        {
            get { return m_UserFullName; }
            // Changing the name affects the @UserN of later calls only; the NT4 name and any
            // provider already created are left as they are.
            set { m_UserFullName = value; }
        }

        /// <summary>
        /// Open a database connection.
        /// </summary>
        public SPResult OpenConnection()
        {
            // A nested open only bumps the count. Example: Open then Open gives a count of 2 with
            // one provider, and the second call returns without touching the database.
            if (m_ConnCount > 0)
            {
                m_ConnCount++;
                return SPResult.Ok;
            }

            // Only the first open in a nesting creates the provider, so every reader inside the
            // nesting shares its command, parameters and DataSet.
            m_DbProvider = GetDbProvider.GetProvider(m_ConnectionString);
            m_ConnCount++;

            return SPResult.Ok;
        }

        /// <summary>
        /// Close a database connection.
        /// </summary>
        public SPResult CloseConnection()
        {
            // An inner close only decrements. Example: a count of 2 becomes 1 and the provider is
            // kept for the outer caller.
            if (m_ConnCount > 1)
            {
                m_ConnCount--;
                return SPResult.Ok;
            }
            else
            {
                // In offline mode the provider's own CloseConnection is skipped, but the reference
                // is still dropped below.
                if (!GetXmlConfiguration.OfflineMode)
                {
                    m_DbProvider.CloseConnection();
                }
                
                // The provider reference is dropped and the count reset, so the next
                // OpenConnection builds a new provider from m_ConnectionString.
                m_DbProvider = null;
                m_ConnCount = 0;
                return SPResult.Ok;
            }
        }

        #region Folders
        /// <summary>
        /// Initialize all neccesary data for that user.
        /// </summary>
        public void Initialize(FolderParams rootFolderParams, FolderParams rootCredFolderParams, FolderParams rootAppFolderParams)
        {
            // In offline mode nothing is sent and no connection is counted.
            if (GetXmlConfiguration.OfflineMode)
            {
                return;
            }

            // Initialize opens and closes its own nesting level, so it works whether or not the
            // caller has already opened a connection.
            OpenConnection();
            m_DbProvider.SetCommand("vRDInitialize");
            m_DbProvider.AddParameter("@UserN", System.Data.DbType.String, 255, m_UserFullName);
            m_DbProvider.AddParameter("@UserNT4", System.Data.DbType.String, 255, m_UserFullNameNT4);
            // The three root folder names come from the arguments; a null argument throws
            // NullReferenceException here, after the command is set but before anything runs.
            m_DbProvider.AddParameter("@Name", System.Data.DbType.String, 255, rootFolderParams.Name);
            m_DbProvider.AddParameter("@CredName", System.Data.DbType.String, 255, rootCredFolderParams.Name);
            m_DbProvider.AddParameter("@AppName", System.Data.DbType.String, 255, rootAppFolderParams.Name);
            m_DbProvider.ExecuteNonQuery();
            CloseConnection();
        }

        /// <summary>
        /// Gets the default connection.
        /// </summary>
        /// <returns>ConnectionParams for the default connection.</returns>
        public ConnectionParams GetDefaultConnection()
        {
            // Uses the shared provider without opening it. If no connection is open, the
            // NullReferenceException is caught and null is returned.
            try
            {
                m_DbProvider.SetCommand("vRDGetDefaultConnection");
                m_DbProvider.AddParameter("@UserN", System.Data.DbType.String, 255, m_UserFullName);
                DataSet ds = m_DbProvider.ExecuteDataSet();

                // Only the first row matters; an empty result means no default connection and
                // gives null.
                if (ds.Tables[0].Rows.Count == 0)
                {
                    return null;
                }
                else
                {

                    DataRow dr = ds.Tables[0].Rows[0];
                    return GetConnectionParamsFromDataRow(dr);
                }
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Reads a credential from database and fills a CredentialParams from the data.
        /// </summary>
        /// <param name="dr">DataRow object that has the requested data.</param>
        /// <returns>CredentialParams</returns>
        private CredentialsParams GetCredentialsParamsFromDataRow(DataRow dr)
        {
            // A row whose Id is zero or negative gives null, which ReadBackupTables uses to skip
            // the row.
            if (Helper.GetIntFromDataRow(dr, "Id") <= 0)
            {
                return null;
            }
            CredentialsParams returnValue = new CredentialsParams();
            returnValue.Id = Helper.GetIntFromDataRow(dr, "Id");
            // DateTime.ToLocalTime treats a value whose Kind is Unspecified as UTC, so stored
            // times are shifted to the local zone.
            returnValue.LastUpdate = Helper.GetDateTimeFromDataRow(dr, "LastUpdate").ToLocalTime();
            returnValue.LastUpdateBy = Helper.GetStringFromDataRow(dr, "LastUpdateBy");
            returnValue.Name = Helper.GetStringFromDataRow(dr, "Name");
            returnValue.Description = Helper.GetStringFromDataRow(dr, "Description");
            returnValue.UserName = Helper.GetStringFromDataRow(dr, "UserName");
            returnValue.Domain = Helper.GetStringFromDataRow(dr, "Domain");
            returnValue.PasswordPrompt = Helper.GetBooleanFromDataRow(dr, "PasswordPrompt");
            returnValue.UseLocalComputer = Helper.GetBooleanFromDataRow(dr, "UseLocalComputer");
            returnValue.OwnerName = Helper.GetStringFromDataRow(dr, "OwnerName");
            returnValue.Private = Helper.GetBooleanFromDataRow(dr, "Private");
            // PasswordOrg keeps the raw column text whatever the prompt or private flags say;
            // Password below holds the converted form.
            returnValue.PasswordOrg = Helper.GetStringFromDataRow(dr, "Password");
            try
            {
                // With PasswordPrompt set, Password is left at its default and only PasswordOrg
                // carries the column.
                if (returnValue.PasswordPrompt == false)
                {
                    // decrypt pwd
                    if (returnValue.Private)
                    {
                        // For private credentials the column is base64 text, which
                        // Convert.FromBase64String turns straight into bytes without further
                        // decryption.
                        returnValue.Password = Convert.FromBase64String(Helper.GetStringFromDataRow(dr, "Password"));
                    }
                    else
                    {
                        // For public credentials the column text goes through vSecureIT2.Decrypt
                        // and then SetClearTextPassword before it is stored.
                        returnValue.Password = vSecureIT2.SetClearTextPassword(vSecureIT2.Decrypt(Helper.GetStringFromDataRow(dr, "Password")));
                    }
                }
            }
            catch (Exception)
            {
                // Bad base64 or a failing decryption does not drop the credential: it is still
                // returned, with DecryptionError set and Password unset.
                returnValue.DecryptionError = true;
            }

            //Optional
            if (dr.Table.Columns.Contains("ParentItemId"))
            {
                returnValue.ParentId = Helper.GetIntFromDataRow(dr, "ParentItemId");
            }

            // old columns for upgrade
            if (dr.Table.Columns.Contains("OrderNum"))
            {
                returnValue.OrderNum = Helper.GetIntFromDataRow(dr, "OrderNum");
            }

            if (dr.Table.Columns.Contains("SortAlpha"))
            {
                returnValue.SortAlpha = Helper.GetBooleanFromDataRow(dr, "SortAlpha");
            }

            return returnValue;
        }

        /// <summary>
        /// Read a credential from database.
        /// </summary>
        /// <param name="itemId">Id of the item.</param>
        /// <returns>CredentialsParams</returns>
        public CredentialsParams GetCredentials(int itemId)
        {
            try
            {
                // An itemId of zero or less returns null without a query.
                if (itemId <= 0)
                {
                    return null;
                }

                m_DbProvider.SetCommand("vRDGetCredentials");
                m_DbProvider.AddParameter("@Id", System.Data.DbType.Int32, 4, itemId);
                m_DbProvider.AddParameter("@UserN", System.Data.DbType.String, 255, m_UserFullName);
                DataSet ds = m_DbProvider.ExecuteDataSet();

                // With an empty result, Rows[0] throws IndexOutOfRangeException; the catch turns
                // this into null, the same result as a missing Id.
                DataRow dr = ds.Tables[0].Rows[0];
                CredentialsParams returnValue = GetCredentialsParamsFromDataRow(dr);
                return returnValue;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Reads all credentials for an item.
        /// </summary>
        /// <param name="parentItemId">Id of the item that subitems should be retrieved.</param>
        /// <returns>List containing CredentialParams</returns>
        public List<CredentialsParams> GetSubCredentials(int parentItemId)
        {
            // uses cached data from last upgrade
            return backupCredentials.FindAll(cp => cp.ParentId == parentItemId);
        }

        /// <summary>
        /// Reads subfolders of the given folder.
        /// </summary>
        /// <param name="parentItemId">Id of the containing structure.</param>
        /// <returns>List containing FolderParams.</returns>
        public List<FolderParams> GetSubFolders(int parentItemId, FolderTypes folderType)
        {
            // Always starts from a new empty list, so a parent with no subfolders gives an empty
            // list, not null.
            List<FolderParams> returnValue = null;
            if (returnValue == null)
            {
                returnValue= new List<FolderParams>();
            }

            m_DbProvider.SetCommand("vRDGetSubFolders");
            // Clearing the DataSet after setting the command keeps rows from an earlier command
            // out of this result.
            m_DbProvider.ClearDataSet();

            m_DbProvider.AddParameter("@ParentItemId", System.Data.DbType.Int32, 4, parentItemId);
            // The folder type is sent as its int value, so only folders of the requested kind are
            // expected back.
            m_DbProvider.AddParameter("@FolderType", System.Data.DbType.Int32, 4, (int)folderType);
            m_DbProvider.AddParameter("@UserN", System.Data.DbType.String, 255, m_UserFullName);

            // DataSet.Copy duplicates structure and data, so the loop walks a separate DataSet
            // from the one ExecuteDataSet returned.
            DataSet ds = (m_DbProvider.ExecuteDataSet()).Copy();

            foreach (DataRow dr in ds.Tables[0].Rows)
            {
                FolderParams folderParams = GetFolderParamsFromDataRow(dr);
                returnValue.Add(folderParams);
            }
            return returnValue;
        }

        /// <summary>
        /// Reads the first parent tabcolor. (parent chain)
        /// </summary>
        /// <param name="parentItemId">Id of the containing folder.</param>
        /// <returns>Tabcolor string.</returns>
        private string GetTabColorFromParent(int parentItemId)
        {
            // Walks up the parent chain, one vRDGetFolder query per step, while the folder's style
            // is Inherit and it is not the root (Id 0 with ParentId 0). Example: parent 7 is
            // Inherit with ParentId 3, and folder 3 has a Custom style with TabColor "X", so the
            // result is "X".
            FolderParams folderParams = this.GetFolder(parentItemId);
            while ((folderParams != null) && (folderParams.TabColorStyle == TabColorStyle.Inherit) &&
                   ((folderParams.ParentId != 0) || (folderParams.Id != 0)))
            {
                folderParams = this.GetFolder(folderParams.ParentId);
            }
            // A missing folder anywhere in the chain, or a GetFolder failure, makes GetFolder
            // return null, and that gives an empty string.
            if (folderParams != null)
            {
                // check for random
                if (folderParams.TabColorStyle == TabColorStyle.Random)
                {
                    // The literal "Random" is the same marker that GetFolder and GetConnection
                    // read from InheritedTabColor to switch the style to Random.
                    return "Random";
                }
                return folderParams.TabColor;
            }
            else
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Reads subexternal applications of the given folder.
        /// </summary>
        /// <param name="parentItemId">Id of the containing folder.</param>
        /// <returns>List containing ExternalAppParams.</returns>
        public List<ExternalAppParams> GetSubExternalApps(int parentItemId)
        {
            List<ExternalAppParams> returnValue = null;
            if (returnValue == null)
            {
                // Always starts empty, so a folder without applications gives an empty list.
                returnValue = new List<ExternalAppParams>();
            }

            m_DbProvider.SetCommand("vRDGetSubExternalApps");
            m_DbProvider.AddParameter("@ParentItemId", System.Data.DbType.Int32, 4, parentItemId);
            m_DbProvider.AddParameter("@UserN", System.Data.DbType.String, 255, m_UserFullName);
            DataSet ds = m_DbProvider.ExecuteDataSet();

            foreach (DataRow dr in ds.Tables[0].Rows)
            {
                // Each row is mapped by ReadExAppFromProvider, which requires an OrderNum column
                // in this result set.
                ExternalAppParams externalApp = ReadExAppFromProvider(dr);
                returnValue.Add(externalApp);
            }
            return returnValue;
        }

        /// <summary>
        /// Reads subconnections of the given folder.
        /// </summary>
        /// <param name="parentItemId">Id of the containing folder.</param>
        /// <returns>List containing ConnectionParams.</returns>
        public List<ConnectionParams> GetSubConnections(int parentItemId)
        {
            // Delegates with a false flag.
            return GetSubConnections(parentItemId, false);
        }

        /// <summary>
        /// Reads subconnections of the given folder.
        /// </summary>
        /// <param name="parentItemId">Id of the containing folder.</param>
        /// <param name="loadStructureDataOnly">Only load structure data (name, id).</param>
        /// <returns>List containing ConnectionParams.</returns>
        public List<ConnectionParams> GetSubConnections(int parentItemId, bool loadStructureDataOnly)
        {
            List<ConnectionParams> returnValue = null;
            if (returnValue == null)
            {
                // Always starts empty, so an empty folder gives an empty list.
                returnValue = new List<ConnectionParams>();
            }
            m_DbProvider.SetCommand("vRDGetSubConnections");
            m_DbProvider.AddParameter("@ParentItemId", System.Data.DbType.Int32, 4, parentItemId);
            m_DbProvider.AddParameter("@UserN", System.Data.DbType.String, 255, m_UserFullName);
            DataSet ds = m_DbProvider.ExecuteDataSet();
            // The copy matters here: each kept row calls GetTabColorFromParent, whose GetFolder
            // clears the provider's parameters and DataSet while this loop is still running.
            ds = ds.Copy();
            foreach (DataRow dr in ds.Tables[0].Rows)
            {
                ConnectionParams connParam = GetConnectionParamsFromDataRow(dr);
                // only if really some data is found
                if (connParam.Id != 0)
                {
                    // Computed for each kept connection, so a folder with n connections costs at
                    // least n extra vRDGetFolder queries, and more when parents inherit.
                    connParam.GeneralParams.InheritedTabColor = this.GetTabColorFromParent(connParam.ParentId);
                    returnValue.Add(connParam);
                }
            }
            return returnValue;
        }

        /// <summary>
        /// Reads a folder from a DataRow.
        /// </summary>
        /// <param name="dr">DataRow object that has the requested data.</param>
        /// <returns>FolderParams</returns>
        private FolderParams GetFolderParamsFromDataRow(DataRow dr)
        {
            FolderParams returnValue = new FolderParams();
            // ParentId is read only when the column exists; otherwise it keeps the default of
            // FolderParams.
            returnValue.Id = Helper.GetIntFromDataRow(dr, "Id");

            if (dr.Table.Columns.Contains("ParentItemId"))
            {
                returnValue.ParentId = Helper.GetIntFromDataRow(dr, "ParentItemId");
            }

            returnValue.LastUpdate = Helper.GetDateTimeFromDataRow(dr, "LastUpdate").ToLocalTime();
            returnValue.LastUpdateBy = Helper.GetStringFromDataRow(dr, "LastUpdateBy");
            returnValue.Name = Helper.GetStringFromDataRow(dr, "Name");
            returnValue.Description = Helper.GetStringFromDataRow(dr, "Description");
            returnValue.ImageId = Helper.GetStringFromDataRow(dr, "ImageId");
            // Ints are cast to enums without checking, so a stored value that has no named member
            // still gives an enum value and raises no error.
            returnValue.TabColorStyle = (TabColorStyle)Helper.GetIntFromDataRow(dr, "TabColorStyle");
            returnValue.TabColor = Helper.GetStringFromDataRow(dr, "TabColor");
            // FolderType is set before the check below, which reads it to decide whether the
            // credential columns apply.
            returnValue.FolderType = (FolderTypes)Helper.GetIntFromDataRow(dr, "FolderType");
            // synchronization
            returnValue.SyncParams.Type = (FolderSyncType)Helper.GetIntFromDataRow(dr, "SynchType");
            returnValue.SyncParams.Method = (FolderSyncMethod)Helper.GetIntFromDataRow(dr, "SynchMethod");
            returnValue.SyncParams.CredId = Helper.GetIntFromDataRow(dr, "SynchCredId");
            returnValue.SyncParams.Field = Helper.GetStringFromDataRow(dr, "SynchField");
            returnValue.SyncParams.Source = Helper.GetStringFromDataRow(dr, "SynchSource");
            returnValue.SyncParams.Excludes = Helper.GetStringFromDataRow(dr, "SynchExclude");
            returnValue.SyncParams.DeleteOption = (FolderSyncDeleteOptions) Helper.GetIntFromDataRow(dr, "SynchDeleteOption");
            returnValue.SyncParams.FolderStructure = Helper.GetBooleanFromDataRow(dr, "SynchStructure");   
            returnValue.ExternalIdent = Helper.GetStringFromDataRow(dr, "ExternalIdent");
            // Only connection folders get DefaultCredId, CredentialsUsage and CredentialsId. For
            // every other folder type these keep their defaults, and so the
            // GetCredentialsUsedByHost overloads read them as unset.
            if (returnValue.FolderType == FolderTypes.ConnectionFolder)
            {
                returnValue.DefaultCredId = Helper.GetIntFromDataRow(dr, "DefaultCredId");
                
                if (dr.Table.Columns.Contains("CredUsage"))
                {
                    returnValue.CredentialsUsage = (CredentialsUsage)Helper.GetIntFromDataRow(dr, "CredUsage");
                }
                if (dr.Table.Columns.Contains("CredId"))
                {
                    returnValue.CredentialsId = Helper.GetIntFromDataRow(dr, "CredId");
                }
            }

            if (dr.Table.Columns.Contains("OrderNum"))
            {
                // A NULL order becomes Int32.MaxValue, which places the folder after every ordered
                // value in an ascending comparison.
                if (dr["OrderNum"] == DBNull.Value)
                {
                    returnValue.OrderNum = Int32.MaxValue;
                }
                else
                {
                    returnValue.OrderNum = Helper.GetIntFromDataRow(dr, "OrderNum");
                }
            }

            if (dr.Table.Columns.Contains("SortAlpha"))
            {
                if (dr["SortAlpha"] == DBNull.Value)
                {
                    // A NULL SortAlpha counts as true; ParentSortAlpha below follows the same
                    // rule.
                    returnValue.SortAlpha = true;               //set default (if null == true)
                }
                else
                {
                    returnValue.SortAlpha = Helper.GetBooleanFromDataRow(dr, "SortAlpha");
                }
            }

            if (dr.Table.Columns.Contains("ParentSortAlpha"))
            {
                if (dr["ParentSortAlpha"] == DBNull.Value)
                {
                    returnValue.ParentSortAlpha = true;         //set default (if null == true)
                }
                else
                {
                    returnValue.ParentSortAlpha = Helper.GetBooleanFromDataRow(dr, "ParentSortAlpha");
                }
            }

            return returnValue;
        }

        /// <summary>
        /// Reads a folder from database and fills a FolderParams from the data.
        /// </summary>
        /// <param name="itemId">Id of the folder in database.</param>
        /// <returns>FolderParams</returns>
        public FolderParams GetFolder(int itemId)
        {
            return GetFolder(itemId, false);
        }

        /// <summary>
        /// Reads a folder from database and fills a FolderParams from the data.
        /// </summary>
        /// <param name="itemId">Id of the folder in database.</param>
        /// <param name="loadStructureDataOnly">Only load structure data (name, id).</param>
        /// <returns>FolderParams</returns>
        public FolderParams GetFolder(int itemId, bool loadStructureDataOnly)
        {
            try
            {
                // This early null also ends GetTabColorFromParent's walk and the credential
                // recursion, since both treat a null folder as the end.
                if (itemId == -100)
                {
                    return null;
                }
                // Clearing first stops parameters or rows left by an earlier command from reaching
                // vRDGetFolder; because of this GetFolder can be called from inside other readers'
                // loops.
                m_DbProvider.ClearAllParameters();
                m_DbProvider.ClearDataSet();
                m_DbProvider.SetCommand("vRDGetFolder");
                m_DbProvider.AddParameter("@Id", System.Data.DbType.Int32, 4, itemId);
                m_DbProvider.AddParameter("@UserN", System.Data.DbType.String, 255, m_UserFullName);
                DataSet ds = m_DbProvider.ExecuteDataSet();

                // An empty result gives null rather than an exception.
                if (ds.Tables[0].Rows.Count == 0)
                {
                    return null;
                }
                DataRow dr = ds.Tables[0].Rows[0];
                FolderParams returnValue = GetFolderParamsFromDataRow(dr);

                //optional
                if (ds.Tables.Count > 1 && ds.Tables[1].Rows[0].Table.Columns.Contains("InheritedTabColor"))
                {
                    returnValue.InheritedTabColor = Helper.GetStringFromDataRow(ds.Tables[1].Rows[0], "InheritedTabColor");
                    // The "Random" marker switches the style to Random, overriding the stored
                    // TabColorStyle.
                    if (returnValue.InheritedTabColor == "Random")
                    {
                        returnValue.TabColorStyle = TabColorStyle.Random;
                    }
                }

                return returnValue;
            }
            catch (Exception)
            {
                return null;
            }
        }
        #endregion

        #region Connections
        /// <summary>
        /// Reads a connection from a database table and fills a ConnectionParams from it.
        /// </summary>
        /// <param name="dr">DataRow that has the requested data.</param>
        /// <returns>ConnectionParams</returns>
        private ConnectionParams GetConnectionParamsFromDataRow(DataRow dr)
        {
            ConnectionParams returnValue = new ConnectionParams();
            // Id is read first because the -1 check below depends on it.
            returnValue.Id = Helper.GetIntFromDataRow(dr, "Id");
            
            if (dr.Table.Columns.Contains("ParentItemId"))
            {
                returnValue.ParentId = Helper.GetIntFromDataRow(dr, "ParentItemId");
            }
            // An Id of -1 forces ParentId to -1, whatever the ParentItemId column holds.
            if (returnValue.Id == -1)
            {
                returnValue.ParentId = -1;
            }
            // Converted with ToLocalTime, like the other readers' LastUpdate values.
            returnValue.LastUpdate = Helper.GetDateTimeFromDataRow(dr, "LastUpdate").ToLocalTime();
            returnValue.LastUpdateBy = Helper.GetStringFromDataRow(dr, "LastUpdateBy");

            returnValue.GeneralParams.ExternalIdent = Helper.GetStringFromDataRow(dr, "ExternalIdent");
            returnValue.GeneralParams.ConnectionName = Helper.GetStringFromDataRow(dr, "ConnectionName");
            returnValue.GeneralParams.ServerName = Helper.GetStringFromDataRow(dr, "ServerName");
            returnValue.GeneralParams.MACAddress = Helper.GetStringFromDataRow(dr, "MACAddress");
            returnValue.GeneralParams.MgmtBoardUrl = Helper.GetStringFromDataRow(dr, "MgmtBoardUrl");
            returnValue.GeneralParams.Description = Helper.GetStringFromDataRow(dr, "Description");
            returnValue.GeneralParams.ConnectionPlace = (ConnectionPlace)Helper.GetIntFromDataRow(dr, "ConnectionPlace");
            returnValue.GeneralParams.AutoSize = Helper.GetBooleanFromDataRow(dr, "AutoSize");
            returnValue.GeneralParams.ResolutionX = Helper.GetIntFromDataRow(dr, "ResolutionX");
            returnValue.GeneralParams.ResolutionY = Helper.GetIntFromDataRow(dr, "ResolutionY");
            returnValue.GeneralParams.DefaultProtocol = (ConnectionProtocol)Helper.GetIntFromDataRow(dr, "DefaultProtocol");
            returnValue.GeneralParams.IconId = Helper.GetStringFromDataRow(dr, "IconId");
            returnValue.GeneralParams.PreExtAppId = Helper.GetIntFromDataRow(dr, "PreExtAppId");
            returnValue.GeneralParams.PostExtAppId = Helper.GetIntFromDataRow(dr, "PostExtAppId");
            returnValue.GeneralParams.Monitor = Helper.GetIntFromDataRow(dr, "Monitor");
            returnValue.GeneralParams.TabColorStyle = (TabColorStyle)Helper.GetIntFromDataRow(dr, "TabColorStyle");
            returnValue.GeneralParams.TabColor = Helper.GetStringFromDataRow(dr, "TabColor");


            // DefaultCredId is read without a presence check; CredUsage and CredId further down
            // are optional and keep their defaults when absent, and GetCredentialsUsedByHost
            // relies on all three.
            returnValue.CredentialsParams.DefaultCredId = Helper.GetIntFromDataRow(dr, "DefaultCredId");


            returnValue.RDPParams.Port = Helper.GetStringFromDataRow(dr, "Port");
            returnValue.RDPParams.Console = Helper.GetBooleanFromDataRow(dr, "Console");
            returnValue.RDPParams.Compression = Helper.GetBooleanFromDataRow(dr, "Compression");
            returnValue.RDPParams.UseMultimon = Helper.GetBooleanFromDataRow(dr, "UseMultimon");
            returnValue.RDPParams.DisableCredSspSupport = Helper.GetBooleanFromDataRow(dr, "DisableCredSspSupport");
            returnValue.RDPParams.ClipBoard = Helper.GetBooleanFromDataRow(dr, "ClipBoard");
            returnValue.RDPParams.Printer = Helper.GetBooleanFromDataRow(dr, "Printer");
            returnValue.RDPParams.Serial = Helper.GetBooleanFromDataRow(dr, "Serial");
            returnValue.RDPParams.LocalDrives = Helper.GetBooleanFromDataRow(dr, "LocalDrives");
            returnValue.RDPParams.PlugAndPlayDevices = Helper.GetBooleanFromDataRow(dr, "PlugAndPlayDevices");
            returnValue.RDPParams.SmartCard = Helper.GetBooleanFromDataRow(dr, "SmartCard");
            returnValue.RDPParams.DesktopBackground = Helper.GetBooleanFromDataRow(dr, "DesktopBackground");
            returnValue.RDPParams.WindowDrag = Helper.GetBooleanFromDataRow(dr, "WindowDrag");
            returnValue.RDPParams.Themes = Helper.GetBooleanFromDataRow(dr, "Themes");
            returnValue.RDPParams.BitmapCaching = Helper.GetBooleanFromDataRow(dr, "BitmapCaching");
            returnValue.RDPParams.ReconnectIfDropped = Helper.GetBooleanFromDataRow(dr, "ReconnectIfDropped");
            returnValue.RDPParams.DirectX = Helper.GetBooleanFromDataRow(dr, "DirectX");
            returnValue.RDPParams.EnableDesktopComposition = Helper.GetBooleanFromDataRow(dr, "DesktopComposition");
            returnValue.RDPParams.SmartSizing = Helper.GetBooleanFromDataRow(dr, "SmartSizing");
            returnValue.RDPParams.EnableFontSmoothing = Helper.GetBooleanFromDataRow(dr, "FontSmoothing");
            returnValue.RDPParams.DisplayConnectionBar = Helper.GetBooleanFromDataRow(dr, "DisplayConnBar");
            // Audio, keyboard and color depth are stored as ints and cast to the RDP enums without
            // range checks.
            returnValue.RDPParams.RemoteAudioPlayback = (RDPRemoteAudioPlayback)Helper.GetIntFromDataRow(dr, "RemoteAudio");
            returnValue.RDPParams.RemoteAudioRecording = (RDPRemoteAudioRecording)Helper.GetIntFromDataRow(dr, "RemoteAudioRecording");
            returnValue.RDPParams.KeyboardMode = (RDPKeyboardMode)Helper.GetIntFromDataRow(dr, "KeyboardMode");
            returnValue.RDPParams.ColorDepth = (RDPColorDepth)Helper.GetIntFromDataRow(dr, "RDPColorDepth");
            
            // Gateway settings, with TSGCredId kept as a credential id rather than a resolved
            // credential.
            returnValue.RDPAdvancedParams.TSGUsageMethod = (TSGUsageMethod)Helper.GetIntFromDataRow(dr, "TSGUsageMethod");
            returnValue.RDPAdvancedParams.TSGServerName = Helper.GetStringFromDataRow(dr, "TSGServerName");
            returnValue.RDPAdvancedParams.TSGBypass = Helper.GetBooleanFromDataRow(dr, "TSGBypass");
            returnValue.RDPAdvancedParams.TSGCredentialsId = Helper.GetIntFromDataRow(dr, "TSGCredId");
            returnValue.RDPAdvancedParams.TSGCredMode = (TSGCredMode)Helper.GetIntFromDataRow(dr, "TSGCredMode");
            returnValue.RDPAdvancedParams.AuthenticationLevel = (AuthenticationLevel)Helper.GetIntFromDataRow(dr, "AuthenticationLevel");
            returnValue.RDPAdvancedParams.UseStartProgram = Helper.GetBooleanFromDataRow(dr, "UseStartProgram");
            returnValue.RDPAdvancedParams.StartProgram = Helper.GetStringFromDataRow(dr, "StartProgram");
            returnValue.RDPAdvancedParams.WorkDir = Helper.GetStringFromDataRow(dr, "WorkDir");


            // ICA settings use their own ICA-prefixed columns, kept apart from the RDP ones above.
            returnValue.ICAParams.Port = Helper.GetStringFromDataRow(dr, "ICAPort");
            returnValue.ICAParams.Encryption = (ICAEncryption)Helper.GetIntFromDataRow(dr, "ICAEncryption");
            returnValue.ICAParams.LocalDrives = Helper.GetBooleanFromDataRow(dr, "ICALocalDrives");
            returnValue.ICAParams.Printer = Helper.GetBooleanFromDataRow(dr, "ICAPrinter");
            returnValue.ICAParams.LPTPort = Helper.GetBooleanFromDataRow(dr, "ICALPTPort");
            returnValue.ICAParams.COMPort = Helper.GetBooleanFromDataRow(dr, "ICACOMPort");
            returnValue.ICAParams.SmartSizing = Helper.GetBooleanFromDataRow(dr, "ICASmartSizing");
            returnValue.ICAParams.Compression = Helper.GetBooleanFromDataRow(dr, "ICACompression");
            returnValue.ICAParams.BitmapCaching = Helper.GetBooleanFromDataRow(dr, "ICABitmapCaching");
            returnValue.ICAParams.Queue = Helper.GetBooleanFromDataRow(dr, "ICAQueue");
            returnValue.ICAParams.SessionReliability = Helper.GetBooleanFromDataRow(dr, "ICASessionReliability");
            returnValue.ICAParams.RemoteAudio = (ICARemoteAudio)Helper.GetIntFromDataRow(dr, "ICARemoteAudio");
            returnValue.ICAParams.ColorDepth = (ICAColorDepth)Helper.GetIntFromDataRow(dr, "ICAColorDepth");


            // Each protocol's port is read as a string, except ExtAppPort, which is read as an
            // int.
            returnValue.VNCParams.Port = Helper.GetStringFromDataRow(dr, "VNCPort");
            returnValue.VNCParams.Authentication = (VNCAuthentication)Helper.GetIntFromDataRow(dr, "VNCAuthentication");
            returnValue.VNCParams.Encoding = (VNCEncoding)Helper.GetIntFromDataRow(dr, "VNCEncoding");
            returnValue.VNCParams.CopyRect = Helper.GetBooleanFromDataRow(dr, "VNCCopyRect");
            returnValue.VNCParams.SharedConnection = Helper.GetBooleanFromDataRow(dr, "VNCSharedConnection");
            returnValue.VNCParams.ViewOnly = Helper.GetBooleanFromDataRow(dr, "VNCViewOnly");
            returnValue.VNCParams.Cursor = (VNCCursor)Helper.GetIntFromDataRow(dr, "VNCCursor");
            returnValue.VNCParams.CursorShape = (VNCCursorShape)Helper.GetIntFromDataRow(dr, "VNCCursorShape");
            returnValue.VNCParams.AutoSizeMode = (VNCAutoSizeMode)Helper.GetIntFromDataRow(dr, "VNCAutoSizeMode");
            returnValue.VNCParams.CustomCompression = Helper.GetBooleanFromDataRow(dr, "VNCCustomCompression");
            returnValue.VNCParams.CustomCompressionValue = Helper.GetIntFromDataRow(dr, "VNCCustomCompressionValue");
            // A stored 0 becomes 1; every other value is kept as read.
            if (returnValue.VNCParams.CustomCompressionValue == 0)
            {
                returnValue.VNCParams.CustomCompressionValue = 1;
            }
            returnValue.VNCParams.JPEGCompression = Helper.GetBooleanFromDataRow(dr, "VNCJPEGCompression");
            returnValue.VNCParams.JPEGCompressionValue = Helper.GetIntFromDataRow(dr, "VNCJPEGCompressionValue");
            returnValue.VNCParams.Enable8BitColor = Helper.GetBooleanFromDataRow(dr, "VNCEnable8BitColor");
            returnValue.VNCParams.Emulate3Button = Helper.GetBooleanFromDataRow(dr, "VNCEmulate3Button");
            returnValue.VNCParams.SwapButtons = Helper.GetBooleanFromDataRow(dr, "VNCSwapButtons");
            returnValue.VNCParams.Clipboard = Helper.GetBooleanFromDataRow(dr, "VNCClipboard");
            returnValue.VNCParams.ProxyType = (VNCProxyType)Helper.GetIntFromDataRow(dr, "VNCProxyType");
            // Unlike the other string columns, ProxyIP goes through GetToStringFromDataRow.
            returnValue.VNCParams.ProxyIP = Helper.GetToStringFromDataRow(dr, "VNCProxyIP");
            returnValue.VNCParams.ProxyPort = Helper.GetIntFromDataRow(dr, "VNCProxyPort");
            returnValue.VNCParams.ProxyCredentialsId = Helper.GetIntFromDataRow(dr, "VNCProxyCredId");
            returnValue.VNCParams.DSMKeyStorage = (VNCDSMKeyStorage)Helper.GetIntFromDataRow(dr, "VNCDSMKeyStorage");
            returnValue.VNCParams.DSMKeyPath = Helper.GetStringFromDataRow(dr, "VNCDSMKeyPath");
            returnValue.VNCParams.DSMKeyHex = Helper.GetStringFromDataRow(dr, "VNCDSMKeyHex");

            // The SSH session name and port come from SSH-prefixed columns, apart from the Telnet
            // ones below.
            returnValue.SSHParams.PuTTYSession = Helper.GetStringFromDataRow(dr, "SSHPuTTYSession");
            returnValue.SSHParams.Port = Helper.GetStringFromDataRow(dr, "SSHPort");
            returnValue.SSHParams.Compression = Helper.GetBooleanFromDataRow(dr, "SSHCompression");

            returnValue.TelnetParams.PuTTYSession = Helper.GetStringFromDataRow(dr, "TelnetPuTTYSession");
            returnValue.TelnetParams.Port = Helper.GetStringFromDataRow(dr, "TelnetPort");

            // Only the id of the external application is stored here; its details are read
            // separately through GetExternalApplication.
            returnValue.ExtAppParams.ExternalAppId = Helper.GetIntFromDataRow(dr, "ExtAppId");
            returnValue.ExtAppParams.Port = Helper.GetIntFromDataRow(dr, "ExtAppPort");

            // ignore private flag
            returnValue.GeneralParams.Private = false;

            //Optional
            if (dr.Table.Columns.Contains("CredUsage"))
            {
                // CredentialsUsage is set only when the result set has a CredUsage column;
                // otherwise it keeps its default.
                returnValue.CredentialsParams.CredentialsUsage = (CredentialsUsage)Helper.GetIntFromDataRow(dr, "CredUsage");
            }
            if (dr.Table.Columns.Contains("CredId"))
            {
                returnValue.CredentialsParams.CredentialsId = Helper.GetIntFromDataRow(dr, "CredId");
            }
            if (dr.Table.Columns.Contains("OrderNum"))
            {
                // OrderNum is read here without the DBNull check that the folder reader applies.
                returnValue.OrderNum = Helper.GetIntFromDataRow(dr, "OrderNum");
            }

            GetXmlConfiguration.GetValueAsBoolean(PreferencesTypes.vRD_ActivateAuthentication.ToString());

            return returnValue;
        }

        /// <summary>
        /// Reads connection from database and fills in a ConnectionParams from it.
        /// </summary>
        /// <param name="itemId">Id of the folder in database.</param>
        /// <returns>ConnectionParams</returns>
        public ConnectionParams GetConnection(int itemId)
        {
            // Delegates with a false flag.
            return GetConnection(itemId, false);
        }

        /// <summary>
        /// Reads connection from database and fills in a ConnectionParams from it.
        /// </summary>
        /// <param name="itemId">Id of the folder in database.</param>
        /// <param name="loadStructureDataOnly">Only load structure data (name, id).</param>
        /// <returns>ConnectionParams</returns>
        public ConnectionParams GetConnection(int itemId, bool loadStructureDataOnly)
        {
            try
            {
                // Uses the shared provider, so a connection must already be open; without one, the
                // NullReferenceException is caught and null is returned.
                m_DbProvider.SetCommand("vRDGetConnection");
                m_DbProvider.AddParameter("@Id", System.Data.DbType.Int32, 4, itemId);
                m_DbProvider.AddParameter("@UserN", System.Data.DbType.String, 255, m_UserFullName);
                DataSet ds = m_DbProvider.ExecuteDataSet();

                // An empty result makes Rows[0] throw, and the catch turns that into null.
                DataRow dr = ds.Tables[0].Rows[0];
                ConnectionParams returnValue = GetConnectionParamsFromDataRow(dr);

                //Optional
                if (ds.Tables.Count > 1 && ds.Tables[1].Rows[0].Table.Columns.Contains("InheritedTabColor"))
                {
                    returnValue.GeneralParams.InheritedTabColor = Helper.GetStringFromDataRow(ds.Tables[1].Rows[0], "InheritedTabColor");
                    if (returnValue.GeneralParams.InheritedTabColor == "Random")
                    {
                        returnValue.GeneralParams.TabColorStyle = TabColorStyle.Random;
                    }
                }
                return returnValue;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Gets the order number of a connection or folder.
        /// </summary>
        /// <param name="itemId">Id of the connection or folder.</param>
        /// <param name="itemType">Type of the item.</param>
        /// <returns>Order number.</returns>
        public int GetItemOrderNum(int itemId, ObjectTypes itemType)
        {
            try
            {
                // Takes OrderNum from vRDGetParentItemId, passing the user as @Username rather
                // than @UserN.
                m_DbProvider.SetCommand("vRDGetParentItemId");
                m_DbProvider.AddParameter("@Id", System.Data.DbType.Int32, 4, itemId);
                m_DbProvider.AddParameter("@Username", System.Data.DbType.String, 255, m_UserFullName);
                DataSet ds = m_DbProvider.ExecuteDataSet();
                DataRow dr = ds.Tables[0].Rows[0];
                return Helper.GetIntFromDataRow(dr, "OrderNum");
            }
            catch (Exception)
            {
                // Any failure gives 0, which cannot be told apart from a stored order of 0.
                return 0;
            }
        }

        /// <summary>
        /// Gets the index data of a connection or folder.
        /// </summary>
        /// <param name="itemId">Id of the connection or folder.</param>
        /// <returns>Index data</returns>
        public IndexTableParams GetIndexTableParams(int itemId)
        {
            try
            {
                m_DbProvider.SetCommand("vRDGetParentItemId");
                m_DbProvider.AddParameter("@Id", System.Data.DbType.Int32, 4, itemId);

                // Reads through a data reader instead of a DataSet and closes the reader before
                // returning.
                m_DbProvider.ExecuteReader();

                // When no row comes back, the result is an IndexTableParams with default values,
                // not null; null means an exception was thrown.
                IndexTableParams returnValue = new IndexTableParams();

                if (m_DbProvider.ReadNextRow())
                {
                    returnValue.Id = m_DbProvider.GetInt32FromReader("Id");
                    returnValue.OrderNum = m_DbProvider.GetInt32FromReader("OrderNum");
                    returnValue.ParentId = m_DbProvider.GetInt32FromReader("ParentItemId");
                    returnValue.Type = m_DbProvider.GetStringFromReader("Type");
                }

                m_DbProvider.CloseReader();

                return returnValue;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Gets the parent id of a connection or folder.
        /// </summary>
        /// <param name="itemId">Id of the connection or folder.</param>
        /// <returns>ParentItemId</returns>
        public int GetParentItemId(int itemId)
        {
            try
            {
                m_DbProvider.SetCommand("vRDGetParentItemId");
                m_DbProvider.AddParameter("@Id", System.Data.DbType.Int32, 4, itemId);
                // No user parameter is sent, so the parent lookup is not filtered by user.
                DataSet ds = m_DbProvider.ExecuteDataSet();
                DataRow dr = ds.Tables[0].Rows[0];

                return Helper.GetIntFromDataRow(dr, "ParentItemId");
            }
            catch (Exception)
            {
                // -1 marks failure and stays distinct from a root-level parent of 0.
                return -1;
            }
        }


        /// <summary>
        /// Read connection history from database.
        /// </summary>
        /// <returns>List containing HistoryParams.</returns>
        public List<HistoryParams> GetHistory()
        {
            // No try here, so a failed query or row read propagates to the caller.
            List<HistoryParams> returnValue = new List<HistoryParams>();

            m_DbProvider.SetCommand("vRDGetHistory");
            DataSet ds = m_DbProvider.ExecuteDataSet();

            foreach (DataRow dr in ds.Tables[0].Rows)
            {
                HistoryParams hs = new HistoryParams();
                hs.Id = Helper.GetIntFromDataRow(dr, "Id");
                hs.ServerName = Helper.GetStringFromDataRow(dr, "ServerName");
                hs.ConnectionName = Helper.GetStringFromDataRow(dr, "ConnectionName");
                hs.Disconnect = Helper.GetBooleanFromDataRow(dr, "Disconnect");
                // Dates are converted to local time, like LastUpdate in the item readers.
                hs.ConnectionDate = Helper.GetDateTimeFromDataRow(dr, "ConnectionDate").ToLocalTime();
                hs.Protocol = (ConnectionProtocol)Helper.GetIntFromDataRow(dr, "Protocol");
                hs.UserName = Helper.GetStringFromDataRow(dr, "UserName");
                hs.ServerName = Helper.GetStringFromDataRow(dr, "ServerName");
                hs.ConsoleUser = Helper.GetStringFromDataRow(dr, "ConsoleUser");
                hs.ClientName = Helper.GetStringFromDataRow(dr, "ClientName");
                returnValue.Add(hs);
            }

            return returnValue;
        }

        /// <summary>
        /// Read all connections using the given credentials.
        /// </summary>
        /// <param name="credentialsId">Credentials id.</param>
        /// <returns>List containing ids of affected hosts.</returns>
        private List<int> GetAffectedConnections(int credentialsId, int parentItemId)
        {
            // Whichever filter is not used is passed as 0; the two public wrappers below choose
            // which one is active.
            List<int> returnValue = new List<int>();
            m_DbProvider.SetCommand("vRDGetAffectedConnections");
            m_DbProvider.AddParameter("@CredentialsId", System.Data.DbType.Int32, 4, credentialsId);
            m_DbProvider.AddParameter("@ParentItemId", System.Data.DbType.Int32, 4, parentItemId);
            m_DbProvider.AddParameter("@UserN", System.Data.DbType.String, 255, m_UserFullName);
            DataSet ds = m_DbProvider.ExecuteDataSet();

            foreach (DataRow dr in ds.Tables[0].Rows)
            {
                // HostId values are added in row order, and duplicates are kept.
                returnValue.Add(Helper.GetIntFromDataRow(dr, "HostId"));
            }
            return returnValue;
        }

        /// <summary>
        /// Read all connections using the given credentials.
        /// </summary>
        /// <param name="credentialsId">Credentials id.</param>
        /// <returns>List containing ids of affected hosts.</returns>
        public List<int> GetConnectionsOfCredentials(int credentialsId)
        {
            // Filters by credentials only; the folder filter is 0.
            return GetAffectedConnections(credentialsId, 0);
        }

        /// <summary>
        /// Get all inherit subitems of the given folder.
        /// </summary>
        /// <param name="parentItemId">Id of the folder.</param>
        /// <returns>List of affected items.</returns>
        public List<int> GetInheritedSubConnections(int parentItemId)
        {
            // Filters by folder only; the credentials filter is 0.
            return GetAffectedConnections(0, parentItemId);
        }
        
        /// <summary>
        /// Reads credentials used by a host.
        /// </summary>
        /// <param name="connParam">host to get the credentials.</param>
        /// <returns>Id of the used credentials.</returns>
        public int GetCredentialsUsedByHost(ConnectionParams connParam)
        {
            // check connection 
            CredentialsUsage credUsage = CredentialsUsage.None;
            // Resolution order: Personal returns CredentialsId; Default, or None with a positive
            // DefaultCredId, returns DefaultCredId; otherwise the parent folder is asked. Example:
            // a connection with Inherit in folder 5, where folder 5 has None and DefaultCredId 12,
            // resolves to 12.
            int credId = 0;
            int defaultCredId = 0;

            // A null connection, which GetConnection returns on failure, resolves to 0.
            if (connParam == null)
            {
                return 0;
            }
            
            credUsage = connParam.CredentialsParams.CredentialsUsage;
            credId = connParam.CredentialsParams.CredentialsId;
            defaultCredId = connParam.CredentialsParams.DefaultCredId;

            // check config
            // check credentials of the connection
            if (credUsage == CredentialsUsage.Personal)
            {
                return credId;
            }
            // check account configured
            if ((credUsage == CredentialsUsage.Default) ||
                ((credUsage == CredentialsUsage.None) && (defaultCredId > 0)))
            {
                return defaultCredId;
            }
            // check folder
            // look at parent folder
            if ((credUsage == CredentialsUsage.Inherit) ||
                (connParam.ParentId > 0) ||
                ((connParam.ParentId == 0) && (connParam.Id > 0)))
            {
                // Recurses into the folder overload, one vRDGetFolder query per level; a missing
                // parent gives null, which ends the climb with 0.
                return GetCredentialsUsedByHost(GetFolder(connParam.ParentId));
            }
            return 0;
        }

        /// <summary>
        /// Reads credentials used by a folder.
        /// </summary>
        /// <param name="folderParams">folder to get the credentials.</param>
        /// <returns>Id of the used credentials.</returns>
        public int GetCredentialsUsedByHost(FolderParams folderParams)
        {
            // check connection 
            CredentialsUsage credUsage = CredentialsUsage.None;
            // The folder overload applies the same rules as the connection overload. Folders that
            // are not connection folders carry only default credential fields, so they neither
            // return Personal nor have a positive DefaultCredId.
            int credId = 0;
            int defaultCredId = 0;

            // A null folder, from a missing parent, a GetFolder failure or the -100 id, resolves
            // to 0 and ends the recursion.
            if (folderParams == null)
            {
                return 0;
            }

            credUsage = folderParams.CredentialsUsage;
            credId = folderParams.CredentialsId;
            defaultCredId = folderParams.DefaultCredId;

            // check config
            // check credentials of the connection
            if (credUsage == CredentialsUsage.Personal)
            {
                return credId;
            }
            // check account configured
            if ((credUsage == CredentialsUsage.Default) ||
                ((credUsage == CredentialsUsage.None) && (defaultCredId > 0)))
            {
                return defaultCredId;
            }
            // check folder
            // look at parent folder
            if ((credUsage == CredentialsUsage.Inherit) ||
                (folderParams.ParentId > 0) ||
                ((folderParams.ParentId == 0) && (folderParams.Id > 0)))
            {
                // Each level triggers one more vRDGetFolder query on the shared provider.
                return GetCredentialsUsedByHost(GetFolder(folderParams.ParentId));
            }
            return 0;
        }

        /// <summary>
        /// Reads credentials used by a host.
        /// </summary>
        /// <param name="itemId">Id of the item to get the credentials.</param>
        /// <param name="isConnection">True if item is a connection, false if its a folder.</param>
        /// <returns>Id of the used credentials.</returns>
        public int GetCredentialsUsedByHost(int itemId, bool isConnection)
        {
            // Clears parameters and DataSet before loading the item itself, then applies the same
            // rules, using itemId for the root-level check.
            m_DbProvider.ClearAllParameters();
            m_DbProvider.ClearDataSet();

            // check connection 
            CredentialsUsage credUsage = CredentialsUsage.None;
            int credId = 0;
            int defaultCredId = 0;
            // Starts at -1 but is overwritten in both branches before it is used.
            int parentId = -1;
            if (isConnection)
            {
                // The item is loaded through GetConnection or GetFolder, so a missing item, or a
                // provider that is not open, gives 0 through the null checks.
                ConnectionParams connParams = GetConnection(itemId, true);
                if (connParams == null)
                {
                    return 0;
                }
                credUsage = connParams.CredentialsParams.CredentialsUsage;
                credId = connParams.CredentialsParams.CredentialsId;
                defaultCredId = connParams.CredentialsParams.DefaultCredId;
                parentId = connParams.ParentId;
            }
            else
            {
                FolderParams folderParams = GetFolder(itemId, true);

                if (folderParams == null)
                {
                    return 0; 
                }

                credUsage = folderParams.CredentialsUsage;
                credId = folderParams.CredentialsId;
                defaultCredId = folderParams.DefaultCredId;
                parentId = folderParams.ParentId;
            }
            // check config
            // check credentials of the connection
            if (credUsage == CredentialsUsage.Personal)
            {
                return credId;
            }
            // check account configured
            if ((credUsage == CredentialsUsage.Default) ||
                ((credUsage == CredentialsUsage.None) && (defaultCredId > 0)))
            {
                return defaultCredId;
            }
            // check folder
            // look at parent folder
            if ((credUsage == CredentialsUsage.Inherit) ||
                (parentId > 0) ||
                ((parentId == 0) && (itemId > 0)))
            {
                // From here on the folder overload continues the climb.
                return GetCredentialsUsedByHost(GetFolder(parentId));
            }
            return 0;
        }
        #endregion

        #region ServerLog
        /// <summary>
        /// This returns a list of all the entries in the ServerLog
        /// </summary>
        /// <param name="serverId">Id of the server</param>
        /// <returns>List<ServerLogData></returns>
        public List<ServerLogData> GetServerLogEntries(int serverId)
        {
            List<ServerLogData> serverLogEntries = new List<ServerLogData>();
            // Builds its own provider from the connection string, so it works without
            // OpenConnection and leaves m_ConnCount and m_DbProvider untouched.
            IDbProvider dbProvider = GetDbProvider.GetProvider(m_ConnectionString);
            dbProvider.SetCommand("vRDGetServerLogEntries");
            dbProvider.AddParameter("@ServerId", DbType.Int32, 4, serverId);
            dbProvider.ExecuteReader();

            while (dbProvider.ReadNextRow())
            {
                ServerLogData serverLogEntry = new ServerLogData();
                // ServerId is copied from the argument rather than read from the row.
                serverLogEntry.ServerId = serverId;
                serverLogEntry.ServerLogDate = dbProvider.GetDateTimeFromReader("LogDateTime");
                serverLogEntry.Username = dbProvider.GetStringFromReader("Username");
                serverLogEntry.Details = dbProvider.GetStringFromReader("Details");
                serverLogEntry.LogId = dbProvider.GetInt32FromReader("LogId");
                serverLogEntries.Add(serverLogEntry);
            }
            // The local provider is closed after the last row is read.
            dbProvider.CloseConnection();
            return serverLogEntries;
        }
        #endregion

        #region External Application
        /// <summary>
        /// Converts a data row to an external application object
        /// </summary>
        /// <param name="dr">data row</param>
        /// <returns>external application</returns>
        private ExternalAppParams ReadExAppFromProvider(DataRow dr)
        {
            ExternalAppParams returnValue = new ExternalAppParams();

            // ParentId is optional, but OrderNum below is read without a presence check, so every
            // result passed in must carry that column.
            returnValue.Id = Helper.GetIntFromDataRow(dr, "Id");
            if (dr.Table.Columns.Contains("ParentItemId"))
            {
                returnValue.ParentId = Helper.GetIntFromDataRow(dr, "ParentItemId");
            }
            returnValue.DisplayName = Helper.GetStringFromDataRow(dr, "DisplayName");
            returnValue.FileName = Helper.GetStringFromDataRow(dr, "FileName");
            returnValue.Arguments = Helper.GetStringFromDataRow(dr, "Arguments");
            returnValue.ImageId = Helper.GetStringFromDataRow(dr, "ImageId");
            returnValue.WaitForExit = Helper.GetBooleanFromDataRow(dr, "WaitForExit");
            returnValue.TryToIntegrate = Helper.GetBooleanFromDataRow(dr, "TryToIntegrate");
            returnValue.UseShellExecute = Helper.GetBooleanFromDataRow(dr, "UseShellExecute");
            returnValue.MaximumWaitIntegrate = Helper.GetIntFromDataRow(dr, "MaximumWaitIntegrate");
            returnValue.MinimumWaitIntegrate = Helper.GetIntFromDataRow(dr, "MinimumWaitIntegrate");
            returnValue.MaximumWaitExit = Helper.GetIntFromDataRow(dr, "MaximumWaitExit");
            returnValue.WorkDir = Helper.GetStringFromDataRow(dr, "WorkDir");

            // new for upgrade
            returnValue.OrderNum = Helper.GetIntFromDataRow(dr, "OrderNum");
            // SortAlpha is read only when the column exists; otherwise it keeps the default of
            // ExternalAppParams.
            if (dr.Table.Columns.Contains("SortAlpha"))
            {
                returnValue.SortAlpha = Helper.GetBooleanFromDataRow(dr, "SortAlpha");
            }

            return returnValue;
        }

        /// <summary>
        /// Gets an external application in form of an external application object
        /// </summary>
        /// <param name="itemId">item id</param>
        /// <returns>external application</returns>
        public ExternalAppParams GetExternalApplication(int itemId)
        {
            try
            {
                // No @UserN is sent, so the lookup is by Id alone.
                m_DbProvider.SetCommand("vRDGetExternalApplication");
                m_DbProvider.AddParameter("@Id", System.Data.DbType.Int32, 4, itemId);
                DataSet ds = m_DbProvider.ExecuteDataSet();
                
                // An empty result makes Rows[0] throw, and the catch returns null.
                ExternalAppParams returnValue = ReadExAppFromProvider(ds.Tables[0].Rows[0]);
                return returnValue;
            }
            catch (Exception)
            {
                return null;
            }
        }
        #endregion

        #region Icons
        /// <summary>
        /// Gets a list of user icons from db
        /// </summary>
        /// <returns>list of icons</returns>
        public List<IconParams> GetIcons()
        {
            // The icon list is stored as base64-encoded XML in the vRD_Icons preference and is
            // deserialized with XmlSerializer into List<IconParams>.
            List<IconParams> returnValue = null;
            MemoryStream stream = null;
            try
            {
                string xmlString = GetPreferences.GetValueAsString(PreferencesTypes.vRD_Icons);
                // A missing or empty preference means no icons and returns an empty list.
                if (String.IsNullOrEmpty(xmlString))
                {
                    return new List<IconParams>();
                }
                stream = new MemoryStream(Convert.FromBase64String(xmlString));
                XmlSerializer serializer = new XmlSerializer(typeof(List<IconParams>));
                List<IconParams> icons = (List<IconParams>)serializer.Deserialize(stream);
                returnValue = icons;
                foreach (IconParams icon in returnValue)
                {
                    // Only icons that are not custom get their bytes from FilesDb, looked up by
                    // the icon Id as a string, with a fresh provider for each icon.
                    if (!icon.CustomIcon)
                    {
                        DataRow dr = FilesDb.GetFile(GetDbProvider.GetProvider(m_ConnectionString), FileTypes.None, icon.Id.ToString()).Tables[0].Rows[0];
                        // If FileData is DBNull the byte[] cast throws; like bad base64, bad XML
                        // or a missing file row, this ends in the catch, which discards every
                        // icon, not just the failing one.
                        icon.BinaryData = (byte[])dr["FileData"];
                        icon.CreateFromPath = false;
                    }
                }
            }
            catch (Exception)
            {
                return new List<IconParams>();
            }
            finally
            {
                // The stream is closed whichever path was taken; on the empty-preference path it
                // was never created and is skipped.
                if (stream != null)
                {
                    stream.Close();
                }
                stream = null;
            }
            return returnValue;
        }
        #endregion

        #region Backup store provider functions for upgrade
        /// <summary>
        /// Get all subitems without the permission sp (wrapper sp function was not installed yet). 
        /// </summary>
        /// <param name="deleteItem"></param>
        /// <returns></returns>
        public List<ITreeNodeItem> GetSubItemsWithoutSecurity(ITreeNodeItem deleteItem)
        {
            // Uses its own provider with vRDGetAllSubItems, so it works without OpenConnection; a
            // null deleteItem throws NullReferenceException, which is not caught here.
            List<ITreeNodeItem> items = new List<ITreeNodeItem>();

            IDbProvider dbProvider = GetDbProvider.GetProvider(m_ConnectionString);
            dbProvider.SetCommand("vRDGetAllSubItems");
            dbProvider.AddParameter("@Id", DbType.Int32, 4, deleteItem.Id);
            dbProvider.ExecuteReader();

            while (dbProvider.ReadNextRow())
            {
                TreeNodeItem newItem = new TreeNodeItem();
                newItem.Id = dbProvider.GetInt32FromReader("Id");
                newItem.ParentId = dbProvider.GetInt32FromReader("ParentItemId");
                // The Type text is mapped by GetObjectTypeFromvRDType, so any unrecognized type
                // arrives as ObjectTypes.All.
                newItem.ObjectType = GetObjectTypeFromvRDType(dbProvider.GetStringFromReader("Type"));

                items.Add(newItem);
            }
            // The local provider is closed after the reader has been drained.
            dbProvider.CloseConnection();

            return items;
        }

        /// <summary>
        /// Fills the backup lists from one multi-table result, reading the tables at indices 0, 2,
        /// 4, 8, 10 and 11 in that order, then appends UPConfig rows from selbeTixConfiguration. It
        /// uses the counted connection, so it nests inside an open caller. Any exception returns
        /// Fail, and the lists keep whatever was added before the failure.
        /// </summary>
        public SPResult ReadBackupTables()
        {
            SPResult upgradeResult = SPResult.Ok;
            OpenConnection();
            
            try
            {
                m_DbProvider.SetCommand("vRDBackupGetTables");
                DataSet ds = m_DbProvider.ExecuteDataSet();

                // index table
                foreach (DataRow dr in ds.Tables[0].Rows)
                {
                    int id = Helper.GetIntFromDataRow(dr, "Id");
                    int parentid = Helper.GetIntFromDataRow(dr, "ParentItemId");
                    // The index table comes first because the credential loop below looks up each
                    // parent in it.
                    if (!backupIndex.ContainsKey(id))
                    {
                        backupIndex.Add(id, parentid);
                    }
                }

                // cred
                foreach (DataRow dr in ds.Tables[2].Rows)
                {
                    // Rows with an Id of zero or less come back as null and are skipped.
                    CredentialsParams cred = GetCredentialsParamsFromDataRow(dr);
                    if (cred != null)
                    {
                        // A credential Id missing from backupIndex throws KeyNotFoundException,
                        // which stops the load with Fail; credentials and later tables after that
                        // row are not read.
                        cred.ParentId = backupIndex[cred.Id];
                        backupCredentials.Add(cred);
                    }
                }
                
                // old credusage
                foreach (DataRow dr in ds.Tables[4].Rows)
                {
                    OldCredUsageData ocud = new OldCredUsageData();
                    // Old credential usage is kept per user and host exactly as stored, with
                    // CredUsage cast to the enum without checks.
                    ocud.Username = Helper.GetStringFromDataRow(dr, "UserN");
                    ocud.HostId = Helper.GetIntFromDataRow(dr, "HostId");
                    ocud.CredId = Helper.GetIntFromDataRow(dr, "CredId");
                    ocud.CredUsage = (CredentialsUsage)Helper.GetIntFromDataRow(dr, "CredUsage");
                    backupOldCredUsage.Add(ocud);
                }

                // old conn data
                foreach (DataRow dr in ds.Tables[8].Rows)
                {
                    OldConfigData c = new OldConfigData();
                    c.Username = Helper.GetStringFromDataRow(dr, "Username");
                    c.ConfigKey = Helper.GetStringFromDataRow(dr, "ConfigKey");
                    c.ConfigValue = Helper.GetStringFromDataRow(dr, "ConfigValue");
                    backupOldConfig.Add(c);
                }
                
                // old order
                foreach (DataRow dr in ds.Tables[10].Rows)
                {
                    OldItemOrder oio = new OldItemOrder();
                    oio.Username = Helper.GetStringFromDataRow(dr, "Username");
                    oio.Id = Helper.GetIntFromDataRow(dr, "Id");
                    oio.Order = Helper.GetIntFromDataRow(dr, "OrderNum");
                    backupOldItemOrder.Add(oio);
                }

                // old sort
                foreach (DataRow dr in ds.Tables[11].Rows)
                {
                    OldItemSort ois = new OldItemSort();
                    ois.Username = Helper.GetStringFromDataRow(dr, "Username");
                    ois.Id = Helper.GetIntFromDataRow(dr, "Id");
                    ois.Sort = Helper.GetBooleanFromDataRow(dr, "SortAlpha");
                    backupOldItemSort.Add(ois);
                }

                // old selbeTix config
                m_DbProvider.ClearDataSet();
                // These rows go into the same backupOldConfig list as table 8, so callers find
                // both kinds in one list.
                m_DbProvider.SetSqlCommand("SELECT * FROM selbeTixConfiguration WHERE ConfigKey = 'UPConfig'");
                m_DbProvider.ExecuteReader();
                while (m_DbProvider.ReadNextRow())
                {
                    OldConfigData c = new OldConfigData();
                    c.Username = m_DbProvider.GetStringFromReader("Username");
                    c.ConfigKey = m_DbProvider.GetStringFromReader("ConfigKey");
                    c.ConfigValue = m_DbProvider.GetStringFromReader("ConfigValue");
                    backupOldConfig.Add(c);
                }
            }
            catch (Exception)
            {
                // The failure is reported only through the return value; the exception itself is
                // not passed on.
                upgradeResult = SPResult.Fail;
            }

            // Sits after the catch, so the counted close runs on success and on a caught failure
            // alike.
            CloseConnection();
            return upgradeResult;
        }
        #endregion
    }
}
