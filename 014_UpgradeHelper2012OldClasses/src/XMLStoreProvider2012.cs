/*
 * Reads a remote-connection settings file of schema 4.0, 4.1 or 4.2 into one XmlDocument. The file
 * is either plain XML or encrypted with a user password. Older schemas are upgraded in memory to
 * 4.2, and the sections are turned into credential, folder, connection, external-app, history and
 * icon parameter objects. OpenConnection and CloseConnection form a reference-counted session:
 * only the first open loads and upgrades the file, and only the last close writes it back, and
 * only when an upgrade or new root folders made the document dirty. Hierarchy is kept apart from
 * the data: the IndexTable section holds one Item per object with Id, Type, ParentItemId and
 * OrderNum, while Credentials, Folders, Connections and ExternalApps hold the fields, so most
 * readers look an item up in both. All readers work on the loaded document, so calls belong
 * between OpenConnection and CloseConnection, the way Initialize brackets the creation of the
 * three root folders.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Xml;
using System.Security.Cryptography;
using System.Text;
using System.Windows.Forms;

using CloudAdminAPI.User;
using prileno.vSIT;
using prileno.vSIT2;

namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// The single-item getters GetCredentials, GetFolder, GetConnection and GetExternalApplication
    /// catch every exception and return null, so a null result means either a missing item or a
    /// field that failed to parse (for example an empty boolean element). GetSubFolders,
    /// GetSubConnections and GetConnectionsOfCredentials have no catch of their own and can throw
    /// when a section or attribute is missing.
    /// </summary>
    public class XMLStoreProvider2012 : IStoreProvider
    {
        private const Int32 TS_PERF_DISABLE_WALLPAPER = 0x00000001;
        private const Int32 TS_PERF_DISABLE_FULLWINDOWDRAG = 0x00000002;
        private const Int32 TS_PERF_DISABLE_THEMING = 0x00000008;

        /// <summary>
        /// Schema version this class works with; it is written into new files by CreateRootElem and
        /// set by Upgradev41To42, and OpenConnection rejects any file whose version is still
        /// different after the upgrade chain.
        /// </summary>
        private const string CONFIGVER = "4.2";

        /// <summary>
        /// Directory part of the settings path; CloseConnection creates it before every save so a
        /// first save into a not yet existing folder succeeds.
        /// </summary>
        private string m_SettingFolder;
        private string m_SettingFilePath;
        /// <summary>
        /// Lower-cased full name of the current user, stamped into LastUpdateBy of the root folders
        /// that CreateRootFolders adds.
        /// </summary>
        private string m_UserFullName;
        /// <summary>
        /// When true the document is read for export or import: no upgrade prompt, no
        /// version-mismatch dialog, no save after an upgrade, no publishing to GetXmlConfiguration,
        /// and stored passwords are decrypted with vSecureIT2 or vSecureIT instead of being
        /// Base64-decoded.
        /// </summary>
        private bool m_ExportImport;
        /// <summary>
        /// When true OpenConnection loads through CryptoHelper.DecryptWithPassword and
        /// CloseConnection writes through CryptoHelper.EncryptWithPassword instead of plain
        /// XmlDocument load and save.
        /// </summary>
        private bool m_Encrypt;

        /// <summary>
        /// The whole settings file in memory; null until the first OpenConnection, and reset to
        /// null after a failed load or after an encrypted save so the next open reads the file
        /// again.
        /// </summary>
        private XmlDocument m_XmlDoc;
        /// <summary>
        /// Number of open sessions; only the transition from 0 loads the file and only a close at 1
        /// or less can save it.
        /// </summary>
        private int m_ConnCount;
        /// <summary>
        /// Dirty flag set by upgrades, by creating a new file and by CreateRootFolders;
        /// CloseConnection saves only when it is true.
        /// </summary>
        private bool m_bNeedSave;

        public bool IgnoreErrorOnRootFolders;

        private bool m_GetAllCredentialsForPwdChange;
        public bool GetAllCredentialsForPwdChange 
        {
            set { m_GetAllCredentialsForPwdChange = value; } 
        }

        /// <summary>
        /// Only records the path and current user; the file itself is not touched until
        /// OpenConnection. Both flags start false, so this overload gives a plain, writable,
        /// non-export store.
        /// </summary>
        public XMLStoreProvider2012(string settingsFile)
        {
            m_SettingFilePath = settingsFile;
            m_SettingFolder = CommonHelper.Helper.Files.GetDirectoryFromPath(m_SettingFilePath);
            
            m_ExportImport = false;
            m_Encrypt = false;

            // The user name is stored lower-cased, so LastUpdateBy values written here compare
            // without regard to case.
            m_UserFullName = selbeTixUser.GetUserIdentity().FullName.ToLower();
        }

        /// <summary>
        /// exportImport: an exported file, read without upgrade prompt and never written back;
        /// encrypt: the file is encrypted with a password that the user is asked for on open.
        /// </summary>
        public XMLStoreProvider2012(string settingsFile, bool exportImport, bool encrypt)
            : this(settingsFile)
        {
            m_ExportImport = exportImport;
            m_Encrypt = encrypt;
        }

        private void AddNewAttribute(XmlNode parent, string attribName, string value)
        {
            XmlAttribute attrib;

            attrib = m_XmlDoc.CreateAttribute(attribName);
            attrib.Value = value;
            parent.Attributes.Append(attrib);
        }

        /// <summary>
        /// Appends unconditionally, even if an element of that name already exists; the upgrade
        /// steps avoid duplicates only because each one runs once, when the Version attribute still
        /// holds the older value.
        /// </summary>
        private void AddNewElement(XmlNode parent, string elemName, string text)
        {
            XmlElement elem;

            elem = m_XmlDoc.CreateElement(elemName);
            elem.AppendChild(m_XmlDoc.CreateTextNode(text));
            parent.AppendChild(elem);
        }

        /// <summary>
        /// Selects the text child of the named element, so both a missing element and an empty one
        /// give "" rather than null. Callers then pass that "" to XmlConvert, which throws for
        /// booleans and numbers, and this is what makes a missing mandatory field end in a caught
        /// exception.
        /// </summary>
        private string GetElementText(XmlNode parent, string elemName)
        {
            XmlNode node;

            node = parent.SelectSingleNode(string.Format("{0}/text()", elemName));
            if (node != null)
            {
                return node.Value;
            }
            else
            {
                return "";
            }
        }

        /// <summary>
        /// True only when the element exists and has a text node; an element present but empty
        /// counts as absent, the same way GetElementText treats it.
        /// </summary>
        private bool ExistElement(XmlNode parent, string elemName)
        {
            XmlNode node;

            node = parent.SelectSingleNode(string.Format("{0}/text()", elemName));
            return node != null;            
        }

        /// <summary>
        /// Changes only an element that already exists, creating its text node when the element is
        /// empty; if the element is missing nothing is added and the call has no effect.
        /// </summary>
        private void SetElementText(XmlNode parent, string elemName, string text)
        {
            XmlNode node;
            XmlNode nodetxt;

            node = parent[elemName];
            if (node != null)
            {
                nodetxt = parent.SelectSingleNode(string.Format("{0}/text()", elemName));
                if (nodetxt == null)
                {
                    node.AppendChild(m_XmlDoc.CreateTextNode(text));
                }
                else
                {
                    nodetxt.Value = text;
                }
            }
        }

        /// <summary>
        /// Next free order position among the IndexTable items that share one parent and type: the
        /// largest OrderNum plus one. For siblings with OrderNum 1, 3 and 2 it returns 4; with no
        /// siblings maxValue stays 0 and the result is 1.
        /// </summary>
        private int GetNextOrderNum(int parentItemId, string type)
        {
            XmlNodeList idxNodes;
            int actValue;
            int maxValue = 0;

            idxNodes = m_XmlDoc.DocumentElement["IndexTable"].
                SelectNodes(string.Format("Item[@ParentItemId=\"{0}\" and @Type=\"{1}\"]",
                        XmlConvert.ToString(parentItemId), type));
            foreach (XmlNode idx in idxNodes)
            {
                // An Item without an OrderNum attribute makes Attributes["OrderNum"] null and this
                // line throw; no catch here, so the exception reaches the caller.
                actValue = XmlConvert.ToInt32(idx.Attributes["OrderNum"].Value);
                
                if (actValue > maxValue)
                {
                    maxValue = actValue;
                }
            }

            return ++maxValue;
        }

        /// <summary>
        /// Next item id across the whole IndexTable regardless of type: largest Id plus one, so ids
        /// 5 and 12 give 13. Because maxValue starts at 0, the root ids 0, -1 and -2 never raise
        /// the result, and an empty table yields 1.
        /// </summary>
        private int GetNextItemID()
        {
            XmlNodeList idxNodes;
            int actValue;
            int maxValue = 0;

            idxNodes = m_XmlDoc.DocumentElement["IndexTable"].SelectNodes("Item");
            foreach (XmlNode idx in idxNodes)
            {
                actValue = XmlConvert.ToInt32(idx.Attributes["Id"].Value);
                
                if (actValue > maxValue)
                {
                    maxValue = actValue;
                }
            }

            return ++maxValue;
        }

        /// <summary>
        /// Sets every reference to the given credential id back to 0, the value
        /// GetCredentialsUsedByHost also returns when nothing is found, across folders,
        /// connections, gateway credentials and VNC proxy credentials.
        /// </summary>
        private void CorrectCredentialsIds(int credentialsId)
        {
            XmlNodeList folderNodes;
            XmlNodeList connNodes;
            
            // update Folders
            folderNodes = m_XmlDoc.DocumentElement["Folders"].
                SelectNodes(string.Format("Folder[@CredId=\"{0}\"]",
                    XmlConvert.ToString(credentialsId)));

            foreach (XmlNode folder in folderNodes)
            {
                folder.Attributes["CredId"].Value = XmlConvert.ToString(0);
            }

            // update Connections
            connNodes = m_XmlDoc.DocumentElement["Connections"].
                SelectNodes(string.Format("Connection[@CredId=\"{0}\"]",
                    XmlConvert.ToString(credentialsId)));

            foreach (XmlNode conn in connNodes)
            {
                SetElementText(conn, "CredId", XmlConvert.ToString(0));
            }

            // update Terminal Server Gateway
            connNodes = m_XmlDoc.DocumentElement["Connections"].
                SelectNodes(string.Format("Connection[@TSGCredId=\"{0}\"]",
                    XmlConvert.ToString(credentialsId)));

            foreach (XmlNode conn in connNodes)
            {
                SetElementText(conn, "TSGCredId", XmlConvert.ToString(0));
            }

            // update VNC
            connNodes = m_XmlDoc.DocumentElement["Connections"].
                SelectNodes(string.Format("Connection[@VNCProxyCredId=\"{0}\"]",
                    XmlConvert.ToString(credentialsId)));

            foreach (XmlNode conn in connNodes)
            {
                SetElementText(conn, "VNCProxyCredId", XmlConvert.ToString(0));
            }
        }

        /// <summary>
        /// Builds an empty document for a file that does not exist yet: the declaration, the
        /// vRDConfig root with the current Version, and the six sections. Every reader dereferences
        /// DocumentElement[section] directly, so these sections must exist; IconSettings is not
        /// created, and GetIcons handles its absence.
        /// </summary>
        private void CreateRootElem()
        {
            // The declaration must come first, before the root element is appended below.
            m_XmlDoc.AppendChild(m_XmlDoc.CreateXmlDeclaration("1.0", "utf-16", null));
            XmlElement rootElem;

            rootElem = m_XmlDoc.CreateElement("vRDConfig");
            AddNewAttribute(rootElem, "Version", CONFIGVER);
            rootElem.AppendChild(m_XmlDoc.CreateElement("Credentials"));
            rootElem.AppendChild(m_XmlDoc.CreateElement("Connections"));
            rootElem.AppendChild(m_XmlDoc.CreateElement("Folders"));
            rootElem.AppendChild(m_XmlDoc.CreateElement("IndexTable"));
            rootElem.AppendChild(m_XmlDoc.CreateElement("History"));
            rootElem.AppendChild(m_XmlDoc.CreateElement("ExternalApps"));
            m_XmlDoc.AppendChild(rootElem);
        }

        /// <summary>
        /// Asks the user once per open whether the settings file may be upgraded. Export/import, an
        /// already asked prompt or a silent-upgrade setting skip the dialog.
        /// </summary>
        private void MigrateSettingsFileWarning(ref bool showUpgradeWarning, bool exportImport)
        {
            if (exportImport || !showUpgradeWarning || GetXmlConfiguration.UpgradeSilent)
            {
                return;
            }

            DialogResult result = MessageBox.Show(string.Format(Properties.Resources.UpgradeSettingsFile_Question, m_SettingFilePath), CloudAdminResources.Resources.Warning, MessageBoxButtons.YesNo, MessageBoxIcon.Warning);

            if (result == DialogResult.No)
            {
                // A No answer only clears the profile's current connection entry; the caller still
                // goes on with the upgrade afterwards.
                ProfileData.SetValue(ProfileKeys.CurrentConnection, string.Empty);
            }
            
            // Cleared through the ref parameter so that a 4.0 file, which passes through both
            // upgrade steps, shows the question only once.
            showUpgradeWarning = false;
        }

        #region "Connection"

        /// <summary>
        /// First call loads, decrypts and upgrades the file, or creates a new document if the file
        /// is missing; later calls only raise the session count. Returns Fail_FileFormat for
        /// unparseable plain XML, the decryption result on a failed decrypt, and Fail for a wrong
        /// root, an unsupported version or any other exception.
        /// </summary>
        public SPResult OpenConnection()
        {
            System.IO.FileInfo fileInfo;
            string versionNumber;
            XmlDocument tmpXmlDoc;
            SPResult res;
            bool showUpgradeWarning;

            // Nested opens share the already loaded document and return at once without rereading
            // or re-upgrading.
            if (m_ConnCount > 0)
            {
                m_ConnCount = m_ConnCount + 1;
                return SPResult.Ok;
            }

            try
            {
                // Reset before loading so the flag reflects only what this session changes:
                // upgrades, a new file or root folders added later.
                m_bNeedSave = false;

                // An unencrypted document stays cached between sessions, so a new session after a
                // full close reuses it without reading the file again.
                if (m_XmlDoc == null)
                {
                    m_XmlDoc = new XmlDocument();
                    
                    fileInfo = new System.IO.FileInfo(m_SettingFilePath);
                    if (fileInfo.Exists)
                    {
                        if (m_Encrypt)
                        {
                            tmpXmlDoc = new XmlDocument();

                            // An encrypted store with a .xml extension skips decryption, leaving
                            // m_XmlDoc an empty document; reading DocumentElement then throws and
                            // the outer catch returns Fail.
                            if (fileInfo.Extension.ToLower() != ".xml")
                            {
                                res = CryptoHelper.DecryptWithPassword(m_SettingFilePath, tmpXmlDoc);
                                if (res != SPResult.Ok)
                                {
                                    m_XmlDoc = null;
                                    return res;
                                }
                                else
                                {
                                    // A decrypted document is accepted only if its root is
                                    // vRDConfig. This catches a password that decrypts into some
                                    // other XML, and the loaded document is replaced only after
                                    // that check passes.
                                    if (tmpXmlDoc.DocumentElement.Name == "vRDConfig")
                                    {
                                        m_XmlDoc = tmpXmlDoc;
                                    }
                                    else
                                    {
                                        m_XmlDoc = null;
                                        return SPResult.Fail;
                                    }
                                }
                            }
                        }
                        else
                        {
                            try
                            {
                                m_XmlDoc.Load(m_SettingFilePath);
                            }
                            catch (Exception)
                            {
                                m_XmlDoc = null;
                                return SPResult.Fail_FileFormat;
                            }
                        }
                        
                        // A root without a Version attribute throws here and ends in the outer
                        // catch with Fail.
                        versionNumber = m_XmlDoc.DocumentElement.Attributes["Version"].Value;
                        showUpgradeWarning = true;

                        // The upgrades are chained: a 4.0 file becomes 4.1 here and then falls
                        // into the 4.1 block below, so one open takes it all the way to 4.2. A 4.1
                        // file starts at the second step, and a 4.2 file skips both.
                        if (versionNumber == "4.0")
                        {
                            MigrateSettingsFileWarning(ref showUpgradeWarning, m_ExportImport);
                            Upgradev40To41();
                            versionNumber = "4.1";
                            // Export/import documents are upgraded only in memory; leaving the
                            // dirty flag false keeps the exported file unchanged on disk.
                            if (!m_ExportImport)
                            {
                                m_bNeedSave = true;
                            }
                        }

                        if (versionNumber == "4.1")
                        {
                            MigrateSettingsFileWarning(ref showUpgradeWarning, m_ExportImport);
                            Upgradev41To42();
                            versionNumber = CONFIGVER;
                            if (!m_ExportImport)
                            {
                                m_bNeedSave = true;
                            }
                        }
                        
                        // Anything else still here, such as a newer version or an unknown one, is
                        // refused. A normal open also warns the user and clears the
                        // current-connection profile value.
                        if (versionNumber != CONFIGVER)
                        {
                            if (!m_ExportImport)
                            {
                                MessageBox.Show(string.Format(Properties.Resources.SettingsFileVersionNotSupported, m_SettingFilePath), CloudAdminResources.Resources.Warning, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                                ProfileData.SetValue(ProfileKeys.CurrentConnection, string.Empty);
                            }

                            // Dropping the document makes the next OpenConnection start over
                            // instead of using a rejected file.
                            m_XmlDoc = null;
                            return SPResult.Fail;
                        }
                    }
                    else
                    {
                        // A missing file is not an error: a fresh empty document is built and
                        // marked dirty, so the first CloseConnection writes it to disk.
                        CreateRootElem();
                        m_bNeedSave = true;
                    }                    
                }

                // Counted only after a successful load, so a failed first open leaves the count at
                // 0 and the next call retries the load.
                m_ConnCount = m_ConnCount + 1;
            }
            catch (Exception)
            {
                return SPResult.Fail;
            }
            return SPResult.Ok;
        }

        /// <summary>
        /// Decrements the session count and, on the last close, saves the document if it is dirty.
        /// A count of 0 also takes the final branch, so an unmatched close is harmless when nothing
        /// is dirty.
        /// </summary>
        public SPResult CloseConnection()
        {
            if (m_ConnCount > 1)
            {
                m_ConnCount = m_ConnCount - 1;
            }
            else
            {
                if (m_bNeedSave)
                {
                    if (m_Encrypt)
                    {
                        Directory.CreateDirectory(m_SettingFolder);
                        SPResult res = CryptoHelper.EncryptWithPassword(m_XmlDoc, m_SettingFilePath);
                        if (res != SPResult.Ok)
                        {
                            // On a failed encryption the count is not reset and the document stays
                            // in memory, so a later close can try again.
                            return res;
                        }

                        // The encrypted document is dropped after saving, so every new session
                        // decrypts the file again and the password is asked again.
                        m_XmlDoc = null;
                    }
                    else
                    {
                        Directory.CreateDirectory(m_SettingFolder);
                        m_XmlDoc.Save(m_SettingFilePath);
                    }
                }

                // Resetting to 0 instead of decrementing also absorbs extra closes; m_bNeedSave is
                // not cleared here but by the next first OpenConnection.
                m_ConnCount = 0;
            }

            return SPResult.Ok;
        }

        /// <summary>
        /// Schema step 4.0 to 4.1: sets the Version and gives every external app a UseShellExecute
        /// element set to false, which GetExternalAppFromXmlNode later reads as a mandatory
        /// boolean.
        /// </summary>
        private void Upgradev40To41()
        {
            m_XmlDoc.DocumentElement.Attributes["Version"].Value = "4.1";

            // Update ExternalApp
            XmlNodeList xmlnodeExtApps; 

            xmlnodeExtApps = m_XmlDoc.DocumentElement["ExternalApps"].SelectNodes("ExternalApp");
            foreach (XmlNode extApp in xmlnodeExtApps)
            {
                // Add new UseShellExecute element
                AddNewElement(extApp, "UseShellExecute", XmlConvert.ToString(false));
            }
        }

        /// <summary>
        /// Schema step 4.1 to 4.2: adds folder synchronisation defaults and connection options,
        /// then re-parents root-level credential and external-app items under their own root
        /// folders.
        /// </summary>
        private void Upgradev41To42()
        {
            m_XmlDoc.DocumentElement.Attributes["Version"].Value = CONFIGVER;

            // Update Folders
            XmlNodeList xmlnodeFolders; 

            xmlnodeFolders = m_XmlDoc.DocumentElement["Folders"].SelectNodes("Folder");
            foreach (XmlNode xmlnodeFolder in xmlnodeFolders)
            {
                AddNewElement(xmlnodeFolder, "SynchType", XmlConvert.ToString((int)FolderSyncType.None));
                AddNewElement(xmlnodeFolder, "SynchMethod", XmlConvert.ToString((int)FolderSyncMethod.Manual));
                AddNewElement(xmlnodeFolder, "SynchCredId", XmlConvert.ToString(0));
                AddNewElement(xmlnodeFolder, "SynchField", string.Empty);
                AddNewElement(xmlnodeFolder, "SynchSource", string.Empty);
                AddNewElement(xmlnodeFolder, "SynchExcludes", string.Empty);
                AddNewElement(xmlnodeFolder, "SynchDeleteOption", XmlConvert.ToString((int)FolderSyncDeleteOptions.Delete));
                AddNewElement(xmlnodeFolder, "SynchStructure", XmlConvert.ToString(0));
                AddNewElement(xmlnodeFolder, "ExternalIdent", string.Empty);
            }

            // Update Connections
            XmlNodeList xmlnodeConns; 

            xmlnodeConns = m_XmlDoc.DocumentElement["Connections"].SelectNodes("Connection");
            foreach (XmlNode xmlnodeConn in xmlnodeConns)
            {
                // Add new ExternalIdent element
                AddNewElement(xmlnodeConn, "ExternalIdent", string.Empty);
                // Add new Compression element
                AddNewElement(xmlnodeConn, "Compression", XmlConvert.ToString(true));

                // Add new MultiMon and Credential Security Support elements
                AddNewElement(xmlnodeConn, "UseMultimon", XmlConvert.ToString(false));
                AddNewElement(xmlnodeConn, "DisableCredSspSupport", XmlConvert.ToString(false));
                
            }

            // Move root level credential and external app items below their root folders
            int actParentItemId;
            XmlNodeList xmlnodesExApp;

            xmlnodesExApp = m_XmlDoc.DocumentElement["IndexTable"].SelectNodes("Item");
            foreach (XmlNode idx in xmlnodesExApp)
            {
                // Items with ParentItemId 0 sit directly under the root desktop; only the
                // credential and app types among them are moved, and connections and connection
                // folders stay at 0.
                actParentItemId = XmlConvert.ToInt32(idx.Attributes["ParentItemId"].Value);
                if (actParentItemId == 0)
                {
                    string objType;

                    objType = idx.Attributes["Type"].Value;
                    // -1 and -2 are the ids CreateRootFolders gives the credential and
                    // external-app root folders, so after this step those items hang below their
                    // own roots.
                    if (objType == "CredFolder" || objType == "Credential")
                    {
                        idx.Attributes["ParentItemId"].Value = XmlConvert.ToString(-1);
                    }

                    if (objType == "AppFolder" || objType == "ExternalApp")
                    {
                        idx.Attributes["ParentItemId"].Value = XmlConvert.ToString(-2);
                    }
                }
            }                                        
        }

        /// <summary>
        /// The default connection is stored as a Connection with Id -1; GetConnection forces its
        /// ParentId to -1 as well.
        /// </summary>
        public ConnectionParams GetDefaultConnection()
        {
            return GetConnection(-1);
        }

        /// <summary>
        /// Adds whichever of the three fixed root folders is missing: 0 for connections, -1 for
        /// credentials and -2 for external apps. Existing ones are left as they are. Each folder
        /// that is added marks the document dirty, so Initialize's CloseConnection saves it.
        /// </summary>
        private void CreateRootFolders(FolderParams rootFolderParams, FolderParams rootCredFolderParams, FolderParams rootAppFolderParams)
        {
            XmlNode node;
            XmlElement rootElem;

			// Create root desktop
            node = m_XmlDoc.DocumentElement["Folders"].SelectSingleNode(string.Format("Folder[@Id=\"{0}\"]", XmlConvert.ToString(0)));
            if (node == null)
            {
                rootElem = m_XmlDoc.CreateElement("Folder");
                AddNewAttribute(rootElem, "Id", XmlConvert.ToString(0));
                // Timestamps are stored as DateTime.ToBinary 64-bit values, which GetFolder turns
                // back with DateTime.FromBinary.
                AddNewElement(rootElem, "LastUpdate", XmlConvert.ToString(DateTime.Now.ToBinary()));
                AddNewElement(rootElem, "LastUpdateBy", m_UserFullName);
                AddNewElement(rootElem, "Name", rootFolderParams.Name);
                AddNewElement(rootElem, "Description", rootFolderParams.Description);
                AddNewElement(rootElem, "Sorted", XmlConvert.ToString(rootFolderParams.SortAlpha));
                AddNewElement(rootElem, "ImageId", string.Empty);
                AddNewElement(rootElem, "TabColorStyle", XmlConvert.ToString((int)TabColorStyle.Inherit));
                AddNewElement(rootElem, "TabColor", string.Empty);
                AddNewElement(rootElem, "CredId", XmlConvert.ToString(0));
                // The root desktop carries Personal usage with credential id 0. When
                // GetCredentialsUsedByHost climbs up to this folder, it therefore stops with 0,
                // meaning no credentials.
                AddNewElement(rootElem, "CredsUsage", XmlConvert.ToString((int)CredentialsUsage.Personal));

                //Synchronisierung
                AddNewElement(rootElem, "SynchType", XmlConvert.ToString((int)FolderSyncType.None));
                AddNewElement(rootElem, "SynchMethod", XmlConvert.ToString((int)FolderSyncMethod.Manual));
                AddNewElement(rootElem, "SynchCredId", XmlConvert.ToString(0));
                AddNewElement(rootElem, "SynchField", string.Empty);
                AddNewElement(rootElem, "SynchSource", string.Empty);
                AddNewElement(rootElem, "SynchExcludes", string.Empty);
                AddNewElement(rootElem, "SynchDeleteOption", XmlConvert.ToString((int)FolderSyncDeleteOptions.Delete));
                AddNewElement(rootElem, "SynchStructure", XmlConvert.ToString(0));
                AddNewElement(rootElem, "ExternalIdent", string.Empty);

                m_XmlDoc.DocumentElement["Folders"].AppendChild(rootElem);
                m_bNeedSave = true;
            }

            // Create credential cage
            node = m_XmlDoc.DocumentElement["Folders"].SelectSingleNode(String.Format("Folder[@Id=\"{0}\"]", XmlConvert.ToString(-1)));
            if (node == null)
            {
                // Unlike the root desktop, the two root folders for credentials and apps get no
                // CredId, CredsUsage or Synch elements. GetFolder therefore leaves their
                // credential and sync fields at the FolderParams defaults.
                rootElem = m_XmlDoc.CreateElement("Folder");
                AddNewAttribute(rootElem, "Id", XmlConvert.ToString(-1));
                AddNewElement(rootElem, "LastUpdate", XmlConvert.ToString(DateTime.Now.ToBinary()));
                AddNewElement(rootElem, "LastUpdateBy", m_UserFullName);
                AddNewElement(rootElem, "Name", rootCredFolderParams.Name);
                AddNewElement(rootElem, "Description", rootCredFolderParams.Description);
                AddNewElement(rootElem, "Sorted", XmlConvert.ToString(rootCredFolderParams.SortAlpha));
                AddNewElement(rootElem, "ImageId", string.Empty);
                AddNewElement(rootElem, "TabColorStyle", XmlConvert.ToString((int)TabColorStyle.Inherit));
                AddNewElement(rootElem, "TabColor", string.Empty);

                m_XmlDoc.DocumentElement["Folders"].AppendChild(rootElem);
                m_bNeedSave = true;
            }

            // Create external app cage
            node = m_XmlDoc.DocumentElement["Folders"].SelectSingleNode(String.Format("Folder[@Id=\"{0}\"]", XmlConvert.ToString(-2)));
            if (node == null)
            {
                rootElem = m_XmlDoc.CreateElement("Folder");
                AddNewAttribute(rootElem, "Id", XmlConvert.ToString(-2));
                AddNewElement(rootElem, "LastUpdate", XmlConvert.ToString(DateTime.Now.ToBinary()));
                AddNewElement(rootElem, "LastUpdateBy", m_UserFullName);
                AddNewElement(rootElem, "Name", rootAppFolderParams.Name);
                AddNewElement(rootElem, "Description", rootAppFolderParams.Description);
                AddNewElement(rootElem, "Sorted", XmlConvert.ToString(rootAppFolderParams.SortAlpha));
                AddNewElement(rootElem, "ImageId", string.Empty);
                AddNewElement(rootElem, "TabColorStyle", XmlConvert.ToString((int)TabColorStyle.Inherit));
                AddNewElement(rootElem, "TabColor", string.Empty);

                m_XmlDoc.DocumentElement["Folders"].AppendChild(rootElem);
                m_bNeedSave = true;
            }
        }

        /// <summary>
        /// Opens a session, exposes the document to GetXmlConfiguration for normal use, ensures the
        /// root folders, then closes. The close saves anything that the upgrade, file creation or
        /// root-folder step changed. The result of OpenConnection is not checked.
        /// </summary>
        public void Initialize(FolderParams rootFolderParams, FolderParams rootCredFolderParams, FolderParams rootAppFolderParams)
        {
            OpenConnection();
            if (!m_ExportImport)
            {
                // Publishing happens before the root folders are added, but it is the same
                // document object, so the later changes are visible through GetXmlConfiguration as
                // well.
                GetXmlConfiguration.SettingsFile = m_XmlDoc;
            }

            // A null desktop parameter skips root creation entirely; when it is non-null, the
            // credential and app parameters are dereferenced too and must not be null.
            if (rootFolderParams != null)
            {
                CreateRootFolders(rootFolderParams, rootCredFolderParams, rootAppFolderParams);
            }

            CloseConnection();
        }

        #endregion

        #region "Credentials"

        /// <summary>
        /// Builds a CredentialsParams from the Credential element with that Id plus its IndexTable
        /// item; a missing element, a bad boolean or timestamp, or an undecodable password all end
        /// in null.
        /// </summary>
        public CredentialsParams GetCredentials(int itemId)
        {
            try
            {
                CredentialsParams credentials;
                XmlNode node;
                XmlNode xmlnodeIndex;
                string versionNumber;

                credentials = new CredentialsParams();

                node = m_XmlDoc.DocumentElement["Credentials"].
                    SelectSingleNode(string.Format("Credential[@Id=\"{0}\"]", XmlConvert.ToString(itemId)));

                versionNumber = m_XmlDoc.DocumentElement.Attributes["Version"].Value;

                // When no Credential has this Id, node is null and this dereference throws, which
                // the outer catch turns into null.
                credentials.Id = XmlConvert.ToInt32(node.Attributes["Id"].Value);
                credentials.Name = GetElementText(node, "Name");
                credentials.Description = GetElementText(node, "Description");
                credentials.UserName = GetElementText(node, "UserName");
                credentials.Domain = GetElementText(node, "Domain");
                // PasswordPrompt and UseLocalComputer must hold valid XML booleans; an empty or
                // missing element makes ToBoolean throw and the whole result null.
                credentials.PasswordPrompt = XmlConvert.ToBoolean(GetElementText(node, "PasswordPrompt"));
                // PasswordOrg keeps the stored text exactly as found, while Password below holds
                // the decoded value.
                credentials.PasswordOrg = GetElementText(node, "Password");
                credentials.UseLocalComputer = XmlConvert.ToBoolean(GetElementText(node, "UseLocalComputer"));

                // With prompting on, Password is left unset and the stored text is not decoded at
                // all.
                if (!credentials.PasswordPrompt)
                {
                    try
                    {
                        // Export files store passwords encrypted with vSecureIT2, whose output is
                        // passed through SetClearTextPassword; normal files hold the password as
                        // Base64, which is decoded to bytes.
                        if (m_ExportImport)
                        {
                            credentials.Password = vSecureIT2.SetClearTextPassword(vSecureIT2.Decrypt(GetElementText(node, "Password")));
                        }
                        else
                        {
                            credentials.Password = Convert.FromBase64String(GetElementText(node, "Password"));
                        }
                    }
                    catch (Exception)
                    {
                        // Second attempt after the first decoding threw: export files are tried
                        // with the vSecureIT decryptor, normal files with the same Base64
                        // decoding; if this also fails, the exception reaches the outer catch and
                        // the result is null.
                        try
                        {
                            if (m_ExportImport)
                            {
                                credentials.Password = vSecureIT2.SetClearTextPassword(vSecureIT.Decrypt(GetElementText(node, "Password")));
                            }
                            else
                            {
                                credentials.Password = Convert.FromBase64String(GetElementText(node, "Password"));
                            }
                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }
                    }
                }

                // LastUpdate must hold a ToBinary Int64; an empty element throws and makes the
                // result null.
                credentials.LastUpdate = DateTime.FromBinary(XmlConvert.ToInt64(GetElementText(node, "LastUpdate")));
                credentials.LastUpdateBy = GetElementText(node, "LastUpdateBy");

                xmlnodeIndex = m_XmlDoc.DocumentElement["IndexTable"].
                                SelectSingleNode(string.Format("Item[@Id=\"{0}\"]", XmlConvert.ToString(itemId)));
                // A credential without an index entry is still returned, with OrderNum and
                // ParentId left at their defaults.
                if (xmlnodeIndex != null)
                {
                    credentials.OrderNum = XmlConvert.ToInt32(xmlnodeIndex.Attributes["OrderNum"].Value);
                    credentials.ParentId = XmlConvert.ToInt32(xmlnodeIndex.Attributes["ParentItemId"].Value);
                }

                return credentials;
            }
            catch (Exception)
            {
                return null;
            }
        }

        public CredentialsParams GetCredentialsSilent(int itemId)
        {
            return GetCredentials(itemId);
        }

        /// <summary>
        /// Lists credentials below one parent folder, copying the folder's SortAlpha onto each.
        /// Parent -2 selects every Credential item in the IndexTable regardless of its parent,
        /// without a SortAlpha override. Any exception stops the loop, and the catch returns the
        /// entries collected up to that point.
        /// </summary>
        public List<CredentialsParams> GetSubCredentials(int parentItemId)
        {
            List<CredentialsParams> credentialList = null;
            XmlNodeList xmlnodeCredsIdx;
            FolderParams folderParams;
            CredentialsParams credentials;

            try
            {
                if (credentialList == null)
                {
                    credentialList = new List<CredentialsParams>();
                }

                if (parentItemId == -2)
                {                    
                    folderParams = null;

                    xmlnodeCredsIdx = m_XmlDoc.DocumentElement["IndexTable"].
                        SelectNodes("Item[@Type=\"Credential\"]");
                }
                else
                {
                    folderParams = GetFolder(parentItemId, true);

                    xmlnodeCredsIdx = m_XmlDoc.DocumentElement["IndexTable"].
                        SelectNodes(string.Format("Item[@ParentItemId=\"{0}\" and @Type=\"Credential\"]",
                            XmlConvert.ToString(parentItemId)));                    
                }

                foreach (XmlNode xmlnodeCredsId in xmlnodeCredsIdx)
                {
                    credentials = GetCredentials(XmlConvert.ToInt32(xmlnodeCredsId.Attributes["Id"].Value));

                    // GetCredentials can return null; when folderParams is set, that null is
                    // dereferenced here and the catch ends the listing early, and when
                    // folderParams is null the null entry is added to the list.
                    if (folderParams != null)
                    {
                        credentials.SortAlpha = folderParams.SortAlpha;
                    }

                    credentialList.Add(credentials);
                }
            }
            catch (Exception)
            {
            }

            return credentialList;
        }

        #endregion

        #region "Folders"

        /// <summary>
        /// Shorthand for GetFolder(itemId, false); the flag does not change what GetFolder reads.
        /// </summary>
        public FolderParams GetFolder(int itemId)
        {
            return GetFolder(itemId, false);
        }

        /// <summary>
        /// Combines the Folder element, its IndexTable item of type Folder and the optional sync
        /// and credential elements into one FolderParams. Returns null when any mandatory field
        /// fails to parse or when a positive id has no Folder element.
        /// </summary>
        public FolderParams GetFolder(int itemId, bool loadStructureDataOnly)
        {
            FolderParams folder;
            XmlNode node;
            XmlNode xmlnodeIndex;

            try
            {
                folder = new FolderParams();
                
                folder.Id = itemId;

                node = m_XmlDoc.DocumentElement["Folders"].
                    SelectSingleNode(string.Format("Folder[@Id=\"{0}\"]", XmlConvert.ToString(itemId)));

                // A root id (0 or below) without a Folder element is not an error: a FolderParams
                // holding only the Id is returned. For a positive id the null node makes
                // GetElementText throw, and the catch returns null.
                if (node == null && itemId <= 0)
                {
                    return folder;
                }
                
                folder.Name = GetElementText(node, "Name");
                folder.Description = GetElementText(node, "Description");
                // Sorted, LastUpdate and TabColorStyle are mandatory; an empty element makes
                // XmlConvert throw and the method return null.
                folder.SortAlpha = XmlConvert.ToBoolean(GetElementText(node, "Sorted"));
                folder.LastUpdate = DateTime.FromBinary(XmlConvert.ToInt64(GetElementText(node, "LastUpdate")));
                folder.LastUpdateBy = GetElementText(node, "LastUpdateBy");
                folder.ImageId = GetElementText(node, "ImageId");
                folder.TabColorStyle = (TabColorStyle)XmlConvert.ToInt32(GetElementText(node, "TabColorStyle"));
                folder.TabColor = GetElementText(node, "TabColor");

                // Read synchronization Settings
                if (ExistElement(node, "SynchType"))
                {
                    // Read only when SynchType has text, which holds for folders created by
                    // CreateRootFolders or upgraded to 4.2; otherwise SyncParams and ExternalIdent
                    // keep their defaults.
                    folder.SyncParams.CredId = XmlConvert.ToInt32(GetElementText(node, "SynchCredId"));
                    folder.SyncParams.DeleteOption = (FolderSyncDeleteOptions)XmlConvert.ToInt32(GetElementText(node, "SynchDeleteOption"));
                    folder.SyncParams.Field = GetElementText(node, "SynchField");
                    folder.SyncParams.FolderStructure = XmlConvert.ToBoolean(GetElementText(node, "SynchStructure"));
                    folder.SyncParams.Method = (FolderSyncMethod)XmlConvert.ToInt32(GetElementText(node, "SynchMethod"));
                    folder.SyncParams.Source = GetElementText(node, "SynchSource");
                    folder.SyncParams.Excludes = GetElementText(node, "SynchExcludes");
                    folder.SyncParams.Type = (FolderSyncType)XmlConvert.ToInt32(GetElementText(node, "SynchType"));
                    folder.ExternalIdent = GetElementText(node, "ExternalIdent");
                }

                // The index lookup also requires Type Folder, so CredFolder and AppFolder items
                // get no OrderNum or ParentId here; GetSubFolders sets ParentId itself.
                xmlnodeIndex = m_XmlDoc.DocumentElement["IndexTable"].
                               SelectSingleNode(string.Format("Item[@Id=\"{0}\" and @Type=\"Folder\"]",
                                                XmlConvert.ToString(itemId)));
                if (xmlnodeIndex != null)
                {
                    folder.OrderNum = XmlConvert.ToInt32(xmlnodeIndex.Attributes["OrderNum"].Value);
                    folder.ParentId = XmlConvert.ToInt32(xmlnodeIndex.Attributes["ParentItemId"].Value);
                }

                // Credential settings are optional; the credential and app root folders have no
                // CredId, so their usage stays at the default and GetCredentialsUsedByHost climbs
                // past them.
                if (ExistElement(node, "CredId"))
                {
                    folder.CredentialsId = XmlConvert.ToInt32(GetElementText(node, "CredId"));
                    folder.CredentialsUsage = (CredentialsUsage)XmlConvert.ToInt32(GetElementText(node, "CredsUsage"));
                }

                return folder;
            }
            catch (Exception)
            {
                // Every failure returns null whatever IgnoreErrorOnRootFolders holds.
                if (IgnoreErrorOnRootFolders && itemId < 1)
                {
                    return null;
                }
                else
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Lists the folders of one kind directly below a parent, using the IndexTable item type
        /// that matches the folder kind. Each child is loaded with GetFolder and gets the folder
        /// kind, the parent id and a sort flag taken from the parent folder. Children that
        /// GetFolder cannot read are left out.
        /// </summary>
        public List<FolderParams> GetSubFolders(int parentItemId, FolderTypes folderType)
        {
            XmlNodeList xmlnodeFoldersIdx;
            List<FolderParams> folderList = null;
            FolderParams parentFolder; 
            FolderParams folder;
            string itemName;            

            // FolderTypes values other than CredFolder and AppFolder, such as ConnectionFolder,
            // all map to plain Folder items.
            itemName = "Folder";

            if (folderType == FolderTypes.CredFolder)
            {
                itemName = "CredFolder";
            }
            else if (folderType == FolderTypes.AppFolder)
            {
                itemName = "AppFolder";
            }

            if (folderList == null)
            {
                folderList = new List<FolderParams>();
            }

            xmlnodeFoldersIdx = m_XmlDoc.DocumentElement["IndexTable"].
                SelectNodes(string.Format("Item[@ParentItemId=\"{0}\" and @Type=\"{1}\"]",
                        XmlConvert.ToString(parentItemId), itemName));

            // The parent is read once before the loop; for a missing root id this is the bare
            // FolderParams from GetFolder, and for a missing positive id it is null, which skips
            // the sort override.
            parentFolder = GetFolder(parentItemId, true);

            foreach (XmlNode xmlnodeOrderIndex in xmlnodeFoldersIdx)
            {
                folder = GetFolder(XmlConvert.ToInt32(xmlnodeOrderIndex.Attributes["Id"].Value), true);

                if (folder != null)
                {
                    folder.FolderType = folderType;
                    // Set from the argument because GetFolder fills ParentId only for items of
                    // type Folder.
                    folder.ParentId = parentItemId;

                    if (parentFolder != null)
                    {
                        // The child's SortAlpha comes from the parent's ParentSortAlpha, not from
                        // the parent's own SortAlpha.
                        folder.SortAlpha = parentFolder.ParentSortAlpha;
                    }

                    folderList.Add(folder);
                }
            }            

            return folderList;
        }

        #endregion

        #region "Connections"

        /// <summary>
        /// Returns null when no Connection has this Id or when GetConnectionFromXmlNode fails;
        /// otherwise adds the tab colour inherited from the folder chain.
        /// </summary>
        public ConnectionParams GetConnection(int itemId)
        {
            try
            {
                XmlNode node;
                ConnectionParams connParams;

                node = m_XmlDoc.DocumentElement["Connections"].
                    SelectSingleNode(string.Format("Connection[@Id=\"{0}\"]", XmlConvert.ToString(itemId)));
                if (node == null)
                {
                    return null;
                }

                connParams = GetConnectionFromXmlNode(node);

                // Filled for every connection, also when the connection has its own tab colour
                // style.
                connParams.GeneralParams.InheritedTabColor = GetTabColorFromParent(itemId);

                // Id -1 is the default connection, which is kept outside the folder tree.
                if (itemId == -1)
                {
                    connParams.ParentId = -1;
                }
                                
                return connParams;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Walks up the folder chain until a folder defines its own tab colour. Custom returns that
        /// folder's TabColor, Random returns the literal "Random", and any other style recurses to
        /// the folder's parent. The walk returns "" once an id is missing from the IndexTable or
        /// its parent has no Folder element. Example: connection 7 under folder 3 (Inherit) under
        /// folder 1 (Custom, "Red") looks up 3, recurses with 3, reads folder 1 and returns "Red".
        /// </summary>
        private string GetTabColorFromParent(int itemId)
        {
            XmlNode node;
            int parentItemId;
            XmlNode xmlnodeFolder;
            TabColorStyle tabColorStyle;
            string tabColor;

            node = m_XmlDoc.DocumentElement["IndexTable"].
                SelectSingleNode(string.Format("Item[@Id=\"{0}\"]", XmlConvert.ToString(itemId)));

            if (node == null)
            {
                return string.Empty;
            }

            parentItemId = XmlConvert.ToInt32(node.Attributes["ParentItemId"].Value);

            xmlnodeFolder = m_XmlDoc.DocumentElement["Folders"].
                SelectSingleNode(string.Format("Folder[@Id=\"{0}\"]", XmlConvert.ToString(parentItemId)));

            if (xmlnodeFolder == null)
            {
                return string.Empty;
            }

            tabColorStyle = (TabColorStyle)XmlConvert.ToInt32(GetElementText(xmlnodeFolder, "TabColorStyle"));
            tabColor = GetElementText(xmlnodeFolder, "TabColor");

            // The style is parsed without a catch here, so an empty TabColorStyle in an ancestor
            // folder throws into the caller, where GetConnection turns it into null.
            if (tabColorStyle == TabColorStyle.Custom)
            {
                return tabColor;
            }
            else if (tabColorStyle == TabColorStyle.Random)
            {
                return "Random";
            }
            else
            {
                return GetTabColorFromParent(parentItemId);
            }
        }
        
        /// <summary>
        /// Turns an ExternalApp element into ExternalAppParams, with OrderNum and ParentId taken
        /// from its IndexTable item when one exists.
        /// </summary>
        public ExternalAppParams GetExternalAppFromXmlNode(XmlNode currConn)
        {            
            int itemId;
            ExternalAppParams externalApp;
            XmlNode node;

            // Parsed outside the try, so a null node or a missing Id attribute throws to the
            // caller; GetExternalApplication catches that and returns null.
            itemId = XmlConvert.ToInt32(currConn.Attributes["Id"].Value);
            try
            {
                externalApp = new ExternalAppParams();
                
                externalApp.Id = itemId;
                externalApp.DisplayName = GetElementText(currConn, "DisplayName");
                externalApp.FileName = GetElementText(currConn, "FileName");
                externalApp.Arguments = GetElementText(currConn, "Arguments");
                externalApp.WorkDir = GetElementText(currConn, "WorkDir");
                externalApp.ImageId = GetElementText(currConn, "ImageId");
                externalApp.WaitForExit = XmlConvert.ToBoolean(GetElementText(currConn, "WaitForExit"));
                // Mandatory boolean; files that started at 4.0 get this element from
                // Upgradev40To41, so an unupgraded element would make ToBoolean throw and the
                // method return null.
                externalApp.UseShellExecute = XmlConvert.ToBoolean(GetElementText(currConn, "UseShellExecute"));
                externalApp.TryToIntegrate = XmlConvert.ToBoolean(GetElementText(currConn, "TryToIntegrate"));
                // The three wait values must be valid integers; an empty element throws and gives
                // null.
                externalApp.MaximumWaitExit = XmlConvert.ToInt32(GetElementText(currConn, "MaximumWaitExit"));
                externalApp.MinimumWaitIntegrate = XmlConvert.ToInt32(GetElementText(currConn, "MinimumWaitIntegrate"));
                externalApp.MaximumWaitIntegrate = XmlConvert.ToInt32(GetElementText(currConn, "MaximumWaitIntegrate"));

                node = m_XmlDoc.DocumentElement["IndexTable"].
                               SelectSingleNode(string.Format("Item[@Id=\"{0}\"]", XmlConvert.ToString(itemId)));
                if (node != null)
                {
                    externalApp.OrderNum = XmlConvert.ToInt32(node.Attributes["OrderNum"].Value);
                    externalApp.ParentId = XmlConvert.ToInt32(node.Attributes["ParentItemId"].Value);
                }

                return externalApp;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Turns a Connection element into ConnectionParams with general, RDP, ICA, VNC, SSH,
        /// Telnet and external-app settings. A few optional elements get explicit defaults. Every
        /// other boolean or numeric element is mandatory, so a single empty one makes the whole
        /// result null.
        /// </summary>
        public ConnectionParams GetConnectionFromXmlNode(XmlNode currConn)
        {
            int itemId;
            ConnectionParams connParams;
            XmlNode node;

            // Read outside the try, so a missing Id attribute throws to the caller instead of
            // giving null.
            itemId = XmlConvert.ToInt32(currConn.Attributes["Id"].Value);
            try
            {
                connParams = new ConnectionParams();
                
                connParams.Id = itemId;

                connParams.GeneralParams.ConnectionName = GetElementText(currConn, "ConnectionName");
                
                connParams.GeneralParams.ServerName = GetElementText(currConn, "ServerName");
                connParams.GeneralParams.ExternalIdent = GetElementText(currConn, "ExternalIdent");
                connParams.GeneralParams.MACAddress = GetElementText(currConn, "MACAddress");
                connParams.GeneralParams.MgmtBoardUrl = GetElementText(currConn, "MgmtBoardUrl");                
                connParams.GeneralParams.Description = GetElementText(currConn, "Description");
                connParams.GeneralParams.IconId = GetElementText(currConn, "IconId");
                connParams.GeneralParams.PreExtAppId = XmlConvert.ToInt32(GetElementText(currConn, "PreExtAppId"));
                connParams.GeneralParams.PostExtAppId = XmlConvert.ToInt32(GetElementText(currConn, "PostExtAppId"));
                // Optional: an empty or missing Monitor gives -1, while "2" gives 2; anything else
                // that is not an integer throws.
                connParams.GeneralParams.Monitor = string.IsNullOrEmpty(GetElementText(currConn, "Monitor")) ? -1 : XmlConvert.ToInt32(GetElementText(currConn, "Monitor"));
                connParams.GeneralParams.TabColorStyle = (TabColorStyle)XmlConvert.ToInt32(GetElementText(currConn, "TabColorStyle"));
                connParams.GeneralParams.TabColor = GetElementText(currConn, "TabColor");
                connParams.GeneralParams.ConnectionPlace = (ConnectionPlace)XmlConvert.ToInt32(GetElementText(currConn, "ConnectionPlace"));
                connParams.GeneralParams.AutoSize = XmlConvert.ToBoolean(GetElementText(currConn, "AutoSize"));
                connParams.GeneralParams.ResolutionX = XmlConvert.ToInt32(GetElementText(currConn, "ResolutionX"));
                connParams.GeneralParams.ResolutionY = XmlConvert.ToInt32(GetElementText(currConn, "ResolutionY"));
                connParams.GeneralParams.DefaultProtocol = (ConnectionProtocol)XmlConvert.ToInt32(GetElementText(currConn, "DefaultProtocol"));

                connParams.RDPParams.Port = GetElementText(currConn, "Port");
                connParams.RDPParams.Console = XmlConvert.ToBoolean(GetElementText(currConn, "Console"));
                // Compression, UseMultimon and DisableCredSspSupport exist in files opened as 4.1
                // or older only because Upgradev41To42 added them; they are mandatory here.
                connParams.RDPParams.Compression = XmlConvert.ToBoolean(GetElementText(currConn, "Compression"));
                connParams.RDPParams.UseMultimon = XmlConvert.ToBoolean(GetElementText(currConn, "UseMultimon"));
                connParams.RDPParams.DisableCredSspSupport = XmlConvert.ToBoolean(GetElementText(currConn, "DisableCredSspSupport"));
                connParams.RDPParams.ClipBoard = XmlConvert.ToBoolean(GetElementText(currConn, "ClipBoard"));
                connParams.RDPParams.Printer = XmlConvert.ToBoolean(GetElementText(currConn, "Printer"));
                connParams.RDPParams.Serial = XmlConvert.ToBoolean(GetElementText(currConn, "Serial"));
                connParams.RDPParams.LocalDrives = XmlConvert.ToBoolean(GetElementText(currConn, "LocalDrives"));
                connParams.RDPParams.PlugAndPlayDevices = XmlConvert.ToBoolean(GetElementText(currConn, "PlugAndPlayDevices"));
                connParams.RDPParams.SmartCard = XmlConvert.ToBoolean(GetElementText(currConn, "SmartCard"));            
                // Optional and read from the element named DisplayConnBar: missing or empty means
                // true, otherwise the stored boolean.
                connParams.RDPParams.DisplayConnectionBar = (string.IsNullOrEmpty(GetElementText(currConn, "DisplayConnBar")))? true : XmlConvert.ToBoolean(GetElementText(currConn, "DisplayConnBar"));
                connParams.RDPParams.DesktopBackground = XmlConvert.ToBoolean(GetElementText(currConn, "DesktopBackground"));
                connParams.RDPParams.WindowDrag = XmlConvert.ToBoolean(GetElementText(currConn, "WindowDrag"));
                connParams.RDPParams.Themes = XmlConvert.ToBoolean(GetElementText(currConn, "Themes"));
                connParams.RDPParams.BitmapCaching = XmlConvert.ToBoolean(GetElementText(currConn, "BitmapCaching"));
                connParams.RDPParams.ReconnectIfDropped = XmlConvert.ToBoolean(GetElementText(currConn, "ReconnectIfDropped"));
                connParams.RDPParams.DirectX = XmlConvert.ToBoolean(GetElementText(currConn, "DirectX"));
                // Several properties are read from elements with other names: DesktopComposition
                // here, RemoteAudio, RDPColorDepth, TSGCredId and VNCProxyCredId below.
                connParams.RDPParams.EnableDesktopComposition = XmlConvert.ToBoolean(GetElementText(currConn, "DesktopComposition"));
                connParams.RDPParams.SmartSizing = XmlConvert.ToBoolean(GetElementText(currConn, "SmartSizing"));
                // Optional: missing or empty FontSmoothing means false, unlike DisplayConnBar,
                // which defaults to true.
                connParams.RDPParams.EnableFontSmoothing = ((string.IsNullOrEmpty(GetElementText(currConn, "FontSmoothing"))) ? false : XmlConvert.ToBoolean(GetElementText(currConn, "FontSmoothing")));
                connParams.RDPParams.RemoteAudioPlayback = (RDPRemoteAudioPlayback)XmlConvert.ToInt32(GetElementText(currConn, "RemoteAudio"));
                connParams.RDPParams.RemoteAudioRecording = (RDPRemoteAudioRecording)XmlConvert.ToInt32(GetElementText(currConn, "RemoteAudioRecording"));
                connParams.RDPParams.KeyboardMode = (RDPKeyboardMode)XmlConvert.ToInt32(GetElementText(currConn, "KeyboardMode"));
                connParams.RDPParams.ColorDepth = (RDPColorDepth)XmlConvert.ToInt32(GetElementText(currConn, "RDPColorDepth"));
                connParams.RDPAdvancedParams.TSGUsageMethod = (TSGUsageMethod)XmlConvert.ToInt32(GetElementText(currConn, "TSGUsageMethod"));
                connParams.RDPAdvancedParams.TSGServerName = GetElementText(currConn, "TSGServerName");
                connParams.RDPAdvancedParams.TSGBypass = XmlConvert.ToBoolean(GetElementText(currConn, "TSGBypass"));
                connParams.RDPAdvancedParams.TSGCredentialsId = XmlConvert.ToInt32(GetElementText(currConn, "TSGCredId"));
				connParams.RDPAdvancedParams.TSGCredMode = (TSGCredMode)XmlConvert.ToInt32(GetElementText(currConn, "TSGCredMode"));
                
                connParams.RDPAdvancedParams.AuthenticationLevel = (AuthenticationLevel)XmlConvert.ToInt32(GetElementText(currConn, "AuthenticationLevel"));
                connParams.RDPAdvancedParams.UseStartProgram = XmlConvert.ToBoolean(GetElementText(currConn, "UseStartProgram"));
                connParams.RDPAdvancedParams.StartProgram = GetElementText(currConn, "StartProgram");
                connParams.RDPAdvancedParams.WorkDir = GetElementText(currConn, "WorkDir");

                connParams.ICAParams.Port = GetElementText(currConn, "ICAPort");
                connParams.ICAParams.Encryption = (ICAEncryption)XmlConvert.ToInt32(GetElementText(currConn, "ICAEncryption"));
                connParams.ICAParams.LocalDrives = XmlConvert.ToBoolean(GetElementText(currConn, "ICALocalDrives"));
                connParams.ICAParams.Printer = XmlConvert.ToBoolean(GetElementText(currConn, "ICAPrinter"));
                connParams.ICAParams.LPTPort = XmlConvert.ToBoolean(GetElementText(currConn, "ICALPTPort"));
                connParams.ICAParams.COMPort = XmlConvert.ToBoolean(GetElementText(currConn, "ICACOMPort"));
                connParams.ICAParams.SmartSizing = XmlConvert.ToBoolean(GetElementText(currConn, "ICASmartSizing"));
                connParams.ICAParams.Compression = XmlConvert.ToBoolean(GetElementText(currConn, "ICACompression"));
                connParams.ICAParams.BitmapCaching = XmlConvert.ToBoolean(GetElementText(currConn, "ICABitmapCaching"));
                connParams.ICAParams.Queue = XmlConvert.ToBoolean(GetElementText(currConn, "ICAQueue"));
                connParams.ICAParams.SessionReliability = XmlConvert.ToBoolean(GetElementText(currConn, "ICASessionReliability"));
                connParams.ICAParams.RemoteAudio = (ICARemoteAudio)XmlConvert.ToInt32(GetElementText(currConn, "ICARemoteAudio"));
                connParams.ICAParams.ColorDepth = (ICAColorDepth)XmlConvert.ToInt32(GetElementText(currConn, "ICAColorDepth"));

                connParams.VNCParams.Port = GetElementText(currConn, "VNCPort");
                connParams.VNCParams.Authentication = (VNCAuthentication)XmlConvert.ToInt32(GetElementText(currConn, "VNCAuthentication"));
                connParams.VNCParams.Encoding = (VNCEncoding)XmlConvert.ToInt32(GetElementText(currConn, "VNCEncoding"));
                connParams.VNCParams.CopyRect = XmlConvert.ToBoolean(GetElementText(currConn, "VNCCopyRect"));
                connParams.VNCParams.SharedConnection = XmlConvert.ToBoolean(GetElementText(currConn, "VNCSharedConnection"));
                connParams.VNCParams.ViewOnly = XmlConvert.ToBoolean(GetElementText(currConn, "VNCViewOnly"));
                connParams.VNCParams.Cursor = (VNCCursor)XmlConvert.ToInt32(GetElementText(currConn, "VNCCursor"));
                connParams.VNCParams.CursorShape = (VNCCursorShape)XmlConvert.ToInt32(GetElementText(currConn, "VNCCursorShape"));
                // The only field whose parse failure is swallowed: an empty or invalid
                // VNCAutoSizeMode keeps the default value of ConnectionParams instead of failing
                // the whole connection.
                try
                {
                    connParams.VNCParams.AutoSizeMode = (VNCAutoSizeMode)XmlConvert.ToInt32(GetElementText(currConn, "VNCAutoSizeMode"));
                }
                catch (Exception)
                {
                }
                connParams.VNCParams.CustomCompression = XmlConvert.ToBoolean(GetElementText(currConn, "VNCCustomCompression"));
                connParams.VNCParams.CustomCompressionValue = XmlConvert.ToInt32(GetElementText(currConn, "VNCCustomCompressionValue"));
                connParams.VNCParams.JPEGCompression = XmlConvert.ToBoolean(GetElementText(currConn, "VNCJPEGCompression"));
                connParams.VNCParams.JPEGCompressionValue = XmlConvert.ToInt32(GetElementText(currConn, "VNCJPEGCompressionValue"));
                connParams.VNCParams.Enable8BitColor = XmlConvert.ToBoolean(GetElementText(currConn, "VNCEnable8BitColor"));
                connParams.VNCParams.Emulate3Button = XmlConvert.ToBoolean(GetElementText(currConn, "VNCEmulate3Button"));
                connParams.VNCParams.SwapButtons = XmlConvert.ToBoolean(GetElementText(currConn, "VNCSwapButtons"));
                connParams.VNCParams.Clipboard = XmlConvert.ToBoolean(GetElementText(currConn, "VNCClipboard"));
                connParams.VNCParams.ProxyType = (VNCProxyType)XmlConvert.ToInt32(GetElementText(currConn, "VNCProxyType"));
                connParams.VNCParams.ProxyPort = XmlConvert.ToInt32(GetElementText(currConn, "VNCProxyPort"));
                connParams.VNCParams.ProxyIP = GetElementText(currConn, "VNCProxyIP");
                connParams.VNCParams.ProxyCredentialsId = XmlConvert.ToInt32(GetElementText(currConn, "VNCProxyCredId"));
                connParams.VNCParams.DSMKeyStorage = (VNCDSMKeyStorage)XmlConvert.ToInt32(GetElementText(currConn, "VNCDSMKeyStorage"));
                connParams.VNCParams.DSMKeyPath = GetElementText(currConn, "VNCDSMKeyPath");
                connParams.VNCParams.DSMKeyHex = GetElementText(currConn, "VNCDSMKeyHex");

                connParams.SSHParams.PuTTYSession = GetElementText(currConn, "SSHPuTTYSession");
                connParams.SSHParams.Port = GetElementText(currConn, "SSHPort");
                connParams.SSHParams.Compression = XmlConvert.ToBoolean(GetElementText(currConn, "SSHCompression"));

                connParams.TelnetParams.PuTTYSession = GetElementText(currConn, "TelnetPuTTYSession");
                connParams.TelnetParams.Port = GetElementText(currConn, "TelnetPort");

                connParams.ExtAppParams.ExternalAppId = XmlConvert.ToInt32(GetElementText(currConn, "ExtAppId"));
                connParams.ExtAppParams.Port = XmlConvert.ToInt32(GetElementText(currConn, "ExtAppPort"));
                
                // LastUpdate holds a ToBinary Int64; an empty element makes FromBinary's input
                // throw and the result null.
                connParams.LastUpdate = DateTime.FromBinary(XmlConvert.ToInt64(GetElementText(currConn, "LastUpdate")));
                connParams.LastUpdateBy = GetElementText(currConn, "LastUpdateBy");

                node = m_XmlDoc.DocumentElement["IndexTable"].
                               SelectSingleNode(string.Format("Item[@Id=\"{0}\"]", XmlConvert.ToString(itemId)));
                if (node != null)
                {
                    connParams.OrderNum = XmlConvert.ToInt32(node.Attributes["OrderNum"].Value);
                    connParams.ParentId = XmlConvert.ToInt32(node.Attributes["ParentItemId"].Value);
                }

                // Credentials are read after the index lookup; an empty CredId or CredsUsage
                // throws here even though OrderNum and ParentId are already set, and null is
                // returned.
                connParams.CredentialsParams.CredentialsId = XmlConvert.ToInt32(GetElementText(currConn, "CredId"));
                connParams.CredentialsParams.CredentialsUsage = (CredentialsUsage)XmlConvert.ToInt32(GetElementText(currConn, "CredsUsage"));

                return connParams;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Looks the item up by Id alone; itemType is not part of the query. Missing items and
        /// unparseable values both give 0.
        /// </summary>
        public int GetItemOrderNum(int itemId, ObjectTypes itemType)
        {
            try
            {
                XmlNode xmlnode;

                xmlnode = m_XmlDoc.DocumentElement["IndexTable"].
                    SelectSingleNode(string.Format("Item[@Id=\"{0}\"]", XmlConvert.ToString(itemId)));

                if (xmlnode != null)
                {
                    return XmlConvert.ToInt32(xmlnode.Attributes["OrderNum"].Value);
                }
            }
            catch (Exception)
            {
            }

            return 0;
        }

        public List<ConnectionParams> GetSubConnections(int parentItemId)
        {
            return GetSubConnections(parentItemId, false);
        }

        /// <summary>
        /// Lists the connections directly below a parent in IndexTable document order, not sorted
        /// by OrderNum; the flag does not change what is loaded.
        /// </summary>
        public List<ConnectionParams> GetSubConnections(int parentItemId, bool loadStructureDataOnly)
        {
            List<ConnectionParams> connectionList = null;
            XmlNodeList xmlnodeIndexConns;
            ConnectionParams connParams;

            if (connectionList == null)
            {
                connectionList = new List<ConnectionParams>();
            }

            xmlnodeIndexConns = m_XmlDoc.DocumentElement["IndexTable"].
                SelectNodes(string.Format("Item[@ParentItemId=\"{0}\" and @Type=\"Connection\"]",
                            XmlConvert.ToString(parentItemId)));

            // GetConnection returns null for index items without a readable Connection element,
            // and those are silently left out.
            foreach (XmlNode xmlnodeConnIdx in xmlnodeIndexConns)
            {
                connParams = GetConnection(XmlConvert.ToInt32(xmlnodeConnIdx.Attributes["Id"].Value));

                if (connParams != null)
                {
                    connectionList.Add(connParams);
                }
            }

            return connectionList;
        }

        /// <summary>
        /// Parent id from the IndexTable; a missing item makes node null, the dereference throws,
        /// and -1 is returned, the same value as the credential root's id.
        /// </summary>
        public int GetParentItemId(int itemId)
        {
            XmlNode node;
            
            try
            {
                node = m_XmlDoc.DocumentElement["IndexTable"].SelectSingleNode(String.Format("Item[@Id=\"{0}\"]", XmlConvert.ToString(itemId)));
                return XmlConvert.ToInt32(node.Attributes["ParentItemId"].Value);
            }
            catch (Exception)
            {
                return -1;
            }
        }

        #endregion

        #region "History"

        /// <summary>
        /// Builds one HistoryParams per History item from its attributes alone. An item with a
        /// missing or unparseable attribute is skipped on its own, and the rest of the list is
        /// still returned.
        /// </summary>
        public List<HistoryParams> GetHistory()
        {            
            List<HistoryParams> histList = new List<HistoryParams>();
            XmlNodeList xmlnodeHist;
            HistoryParams histier;
            XmlNode node;

            xmlnodeHist = m_XmlDoc.DocumentElement["History"].SelectNodes("Item");

            foreach (XmlNode xmlnodeHistItem in xmlnodeHist)
            {
                try
                {
                    // The matching Connection element is looked up, but the entry is built only
                    // from the history item's own attributes, so history for deleted connections
                    // still appears.
                    node = m_XmlDoc.DocumentElement["Connections"].SelectSingleNode(
                                string.Format("Connection[@Id=\"{0}\"]", xmlnodeHistItem.Attributes["Id"].Value));

                    histier = new HistoryParams();
                    histier.Id = XmlConvert.ToInt32(xmlnodeHistItem.Attributes["Id"].Value);
                    histier.Disconnect = XmlConvert.ToBoolean(xmlnodeHistItem.Attributes["Disconnect"].Value);
                    histier.ConnectionDate = DateTime.FromBinary(XmlConvert.ToInt64(xmlnodeHistItem.Attributes["ConnectionDate"].Value));
                    histier.Protocol = (ConnectionProtocol)XmlConvert.ToInt32(xmlnodeHistItem.Attributes["Protocol"].Value);
                    histier.UserName = xmlnodeHistItem.Attributes["UserName"].Value;
                    histier.ConsoleUser = xmlnodeHistItem.Attributes["ConsoleUser"].Value;
                    histier.ServerName = xmlnodeHistItem.Attributes["ServerName"].Value;
                    histier.ConnectionName = xmlnodeHistItem.Attributes["ConnectionName"].Value;
                    histier.ClientName = xmlnodeHistItem.Attributes["ClientName"].Value;

                    histList.Add(histier);
                }
                catch (Exception)
                {
                }
            }

            return histList;
        }

        #endregion

        #region "Credentials"

        /// <summary>
        /// Collects the ids of all connections that end up using this credential. These are
        /// connections that name it directly with Personal usage, plus connections that inherit it
        /// from a folder that names it with Personal usage.
        /// </summary>
        public List<int> GetConnectionsOfCredentials(int credentialsId)
        {            
            List<int> connList = new List<int>();
            XmlNodeList xmlnodeConns;
            XmlNodeList xmlnodeFolders;
            CredentialsUsage credsUsage;
            int connId;

            // The predicate compares the CredId child element's text, not an attribute; entries
            // with another usage that still hold this id are filtered out below.
            xmlnodeConns = m_XmlDoc.DocumentElement["Connections"].
                SelectNodes(string.Format("Connection[CredId=\"{0}\"]",
                        XmlConvert.ToString(credentialsId)));

            foreach (XmlNode xmlnode in xmlnodeConns)
            {
                credsUsage = (CredentialsUsage)XmlConvert.ToInt32(GetElementText(xmlnode, "CredsUsage"));
                connId = XmlConvert.ToInt32(xmlnode.Attributes["Id"].Value);

                if (credsUsage == CredentialsUsage.Personal)
                {
                    connList.Add(connId);
                }
            }

            xmlnodeFolders = m_XmlDoc.DocumentElement["Folders"].
                SelectNodes(string.Format("Folder[CredId=\"{0}\"]",
                        XmlConvert.ToString(credentialsId)));

            foreach (XmlNode xmlnode in xmlnodeFolders)
            {
                credsUsage = (CredentialsUsage)XmlConvert.ToInt32(GetElementText(xmlnode, "CredsUsage"));
                int folderId = XmlConvert.ToInt32(xmlnode.Attributes["Id"].Value);

                if (credsUsage == CredentialsUsage.Personal)
                {
                    // Only inheriting descendants are added; connections in that folder with their
                    // own Personal credential are not.
                    connList.AddRange(GetInheritedSubConnections(folderId));
                }
            }

            return connList;
        }

        /// <summary>
        /// Depth-first collection of connection ids that inherit credentials from this folder.
        /// Inheriting connections directly inside it are added, and then the same search runs in
        /// every child connection folder that also inherits. A child folder with its own credential
        /// ends the descent, since it overrides. Example: folder 3 holds connection 8 (Inherit),
        /// connection 9 (Personal) and folder 4 (Inherit) with connection 10 (Inherit); the result
        /// is [8, 10].
        /// </summary>
        public List<int> GetInheritedSubConnections(int parentItemId)
        {            
            List<int> connList = new List<int>();
            List<ConnectionParams> connParamsList;            
            List<FolderParams> folderParamsList;

            connParamsList = GetSubConnections(parentItemId);

            foreach (ConnectionParams connParams in connParamsList)
            {
                if (connParams.CredentialsParams.CredentialsUsage == CredentialsUsage.Inherit)
                {
                    connList.Add(connParams.Id);
                }
            }

            folderParamsList = GetSubFolders(parentItemId, FolderTypes.ConnectionFolder);

            foreach (FolderParams folderParams in folderParamsList)
            {
                // Only connection folders are followed, because GetSubFolders is called with
                // FolderTypes.ConnectionFolder.
                if (folderParams.CredentialsUsage == CredentialsUsage.Inherit)
                {
                    connList.AddRange(GetInheritedSubConnections(folderParams.Id));
                }
            }

            return connList;
        }

        public int GetCredentialsUsedByHost(ConnectionParams p)
        {
            return GetCredentialsUsedByHost(p.Id, true);
        }

        public int GetCredentialsUsedByHost(FolderParams p)
        {
            return GetCredentialsUsedByHost(p.Id, false);            
        }

        /// <summary>
        /// Finds the credential id in effect for a connection or folder by climbing the IndexTable
        /// until an item with Personal usage is found. Returns 0 when the climb runs out of index
        /// entries.
        /// </summary>
        public int GetCredentialsUsedByHost(int itemId, bool isConnection)
        {            
            bool repeat;
            int parentItemId = itemId;
            FolderParams folderParams;
            ConnectionParams connParams;
            XmlNode node;
            
            do
            {
                repeat = false;
                folderParams = null;
                connParams = null;                
                
                if (isConnection)
                {
                    connParams = GetConnection(parentItemId);

                    // GetConnection returns null for a missing or unreadable connection, and this
                    // dereference then throws to the caller.
                    if (connParams.CredentialsParams.CredentialsUsage == CredentialsUsage.Personal)
                    {
                        return connParams.CredentialsParams.CredentialsId;
                    }
                    else
                    {
                        // From here on every step reads a folder. The current id has not changed
                        // yet, so the lookup below moves to the connection's parent before the
                        // next GetFolder.
                        isConnection = false;
                    }
                }
                else
                {
                    // The first folder read is the item itself when isConnection was false from
                    // the start. Example: connection 8 (Inherit) under folder 3 (Personal,
                    // credential 5) takes one step to 3 and returns 5.
                    folderParams = GetFolder(parentItemId);

                    if ((folderParams != null) && (folderParams.CredentialsUsage == CredentialsUsage.Personal))
                    {
                        return folderParams.CredentialsId;
                    }
                }

                // The climb continues only while the current id has an index item; root folders
                // without one end the loop and yield 0.
                node = m_XmlDoc.DocumentElement["IndexTable"].
                    SelectSingleNode(string.Format("Item[@Id=\"{0}\"]", XmlConvert.ToString(parentItemId)));
                if (node != null)
                {
                    parentItemId = XmlConvert.ToInt32(node.Attributes["ParentItemId"].Value);
                    repeat = true;
                }
            }
            while (repeat);

            // Reached when no Personal level was found before the chain ended; 0 is also what the
            // root desktop's own Personal setting carries.
            return 0;
        }

        #endregion

        #region "ServerLog"

        /// <summary>
        /// Always returns a new empty list; this store reads no server log data.
        /// </summary>
        public List<ServerLogData> GetServerLogEntries(int serverId)
        {            
            var serverLogList = new List<ServerLogData>();           
            return serverLogList;
        }

        #endregion

        #region "ExternalApp"

        /// <summary>
        /// Returns null when no ExternalApp has this Id, because GetExternalAppFromXmlNode throws
        /// on the null node and the catch here turns that into null.
        /// </summary>
        public ExternalAppParams GetExternalApplication(int itemId)
        {
            try
            {
                XmlNode node;
                ExternalAppParams externalApp;

                node = m_XmlDoc.DocumentElement["ExternalApps"].
                    SelectSingleNode(string.Format("ExternalApp[@Id=\"{0}\"]",
                        XmlConvert.ToString(itemId)));

                externalApp = GetExternalAppFromXmlNode(node);

                return externalApp;
            }
            catch (Exception)
            {
                return null;
            }
        }


        /// <summary>
        /// Lists external apps below a parent folder, copying the folder's SortAlpha onto each, and
        /// skips apps that fail to load. Parent -1 selects every ExternalApp item regardless of
        /// parent, while -2, the app root's id, lists only its direct children.
        /// </summary>
        public List<ExternalAppParams> GetSubExternalApps(int parentItemId)
        {
            List<ExternalAppParams> extAppList = null;
            XmlNodeList xmlnodeExtAppsIdx;
            ExternalAppParams extAppParams;
            FolderParams folderParams;

            if (extAppList == null)
            {
                extAppList = new List<ExternalAppParams>();
            }

            if (parentItemId == -1)
            {
                xmlnodeExtAppsIdx = m_XmlDoc.DocumentElement["IndexTable"].
                    SelectNodes("Item[@Type=\"ExternalApp\"]");
            }
            else
            {
                xmlnodeExtAppsIdx = m_XmlDoc.DocumentElement["IndexTable"].
                    SelectNodes(string.Format("Item[@ParentItemId=\"{0}\" and @Type=\"ExternalApp\"]",
                                        XmlConvert.ToString(parentItemId)));
            }

            // The folder read is the one with the passed id, so for -1 the sort flag comes from
            // the folder with Id -1.
            folderParams = GetFolder(parentItemId, true);

            foreach (XmlNode xmlnodeExtApp in xmlnodeExtAppsIdx)
            {
                extAppParams = GetExternalApplication(XmlConvert.ToInt32(xmlnodeExtApp.Attributes["Id"].Value));

                if (extAppParams != null)
                {
                    if (folderParams != null)
                    {
                        extAppParams.SortAlpha = folderParams.SortAlpha;
                    }

                    extAppList.Add(extAppParams);
                }
            }

            return extAppList;
        }

        #endregion

        /// <summary>
        /// Icon settings live in an optional IconSettings element whose text is Base64 of an
        /// XmlSerializer-serialized List&lt;IconParams&gt;. A missing element, bad Base64 or a
        /// failed deserialization all give an empty list rather than an error.
        /// </summary>
        public List<IconParams> GetIcons()
        {
            var icons = new List<IconParams>();
            string settingValue = "";

            XmlNode node = m_XmlDoc.DocumentElement["IconSettings"];
            if (node == null) 
            {
                // no icon settings found
                return icons;
            }

            settingValue = node.InnerText;

            MemoryStream ms = null;
            try
            {
                ms = new MemoryStream(Convert.FromBase64String(settingValue));
                System.Xml.Serialization.XmlSerializer xmlFormatter = new System.Xml.Serialization.XmlSerializer(typeof(List<IconParams>));
                List<IconParams> loadedColl = (List<IconParams>)xmlFormatter.Deserialize(ms);
                icons = loadedColl;
            }
            catch (Exception)
            {
                // Any decoding failure discards partial results and returns an empty list.
                icons = new List<IconParams>();
            }
            finally
            {
                // The stream is closed in finally so it is released on both the success and the
                // failure path.
                if (ms != null)
                {
                    ms.Close();
                }
                ms = null;
            }

            return icons;
        }
    }
}
