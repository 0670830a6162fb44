using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Security.Principal;
using System.Threading;
using System.Windows.Forms;
using System.Xml;
using BaseIds = CloudAdminAPI.BaseIds;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.Config;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.User;
using CommonHelper.Helper;
using DevComponents.DotNetBar;
using prileno.vSIT2;
using UpgradeHelper2012;
using Xunit;

namespace UpgradeHelper2012.Tests
{
    /// <summary>
    /// The 2012 migration on a settings file written here in the old format (root vRDConfig, version 4.2), imported
    /// into a new file environment in a temporary folder.
    /// </summary>
    public class MigrationTests : IDisposable
    {
        private readonly string m_Dir = Path.Combine(Path.GetTempPath(), "upgrade2012-" + Guid.NewGuid().ToString("N"));

        // every field the old reader requires of a connection, with the value unless a test gives another
        private static readonly string[] ConnectionFields =
        {
            "Port=3389", "Console=false", "Compression=true", "UseMultimon=false", "DisableCredSspSupport=false", "ClipBoard=true",
            "Printer=false", "Serial=false", "LocalDrives=false", "PlugAndPlayDevices=false", "SmartCard=false", "DesktopBackground=false",
            "WindowDrag=false", "Themes=true", "BitmapCaching=true", "ReconnectIfDropped=true", "DirectX=false", "DesktopComposition=false",
            "SmartSizing=false", "RemoteAudio=0", "RemoteAudioRecording=1", "KeyboardMode=2", "RDPColorDepth=16", "TSGUsageMethod=0",
            "TSGBypass=false", "TSGCredId=0", "TSGCredMode=0", "AuthenticationLevel=2", "UseStartProgram=false", "ICAPort=1494",
            "ICAEncryption=0", "ICALocalDrives=false", "ICAPrinter=false", "ICALPTPort=false", "ICACOMPort=false", "ICASmartSizing=false",
            "ICACompression=false", "ICABitmapCaching=false", "ICAQueue=false", "ICASessionReliability=false", "ICARemoteAudio=0",
            "ICAColorDepth=0", "VNCPort=5900", "VNCAuthentication=0", "VNCEncoding=3", "VNCCopyRect=false", "VNCSharedConnection=false",
            "VNCViewOnly=false", "VNCCursor=0", "VNCCursorShape=0", "VNCAutoSizeMode=0", "VNCCustomCompression=false",
            "VNCCustomCompressionValue=0", "VNCJPEGCompression=false", "VNCJPEGCompressionValue=0", "VNCEnable8BitColor=false",
            "VNCEmulate3Button=false", "VNCSwapButtons=false", "VNCClipboard=true", "VNCProxyType=0", "VNCProxyPort=0", "VNCProxyCredId=0",
            "VNCDSMKeyStorage=0", "SSHPort=22", "SSHCompression=false", "TelnetPort=23", "ExtAppId=0", "ExtAppPort=0", "PreExtAppId=0",
            "PostExtAppId=0", "TabColorStyle=0", "ConnectionPlace=2", "AutoSize=true", "ResolutionX=0", "ResolutionY=0", "DefaultProtocol=0",
            "CredId=0", "CredsUsage=1", "LastUpdate=0"
        };

        public MigrationTests()
        {
            Directory.CreateDirectory(m_Dir);
            Thread.CurrentPrincipal = new GenericPrincipal(new selbeTixIdentity(true), new string[0]);
            vSecureIT2.InitializeWithStandardPwd();
            ProfileAccessor.ProfileFilePath = Path.Combine(m_Dir, "Profile.xml");
            EnvironmentAccessor.CustomizedConfigurationFile = Path.Combine(m_Dir, "Environments.xml");
        }

        public void Dispose()
        {
            typeof(EnvironmentAccessor).GetField("m_Custom", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, null);
            EnvironmentAccessor.CustomizedConfigurationFile = string.Empty;
            ProfileAccessor.ProfileFilePath = string.Empty;
            Directory.Delete(m_Dir, true);
        }

        private static void Add(XmlElement parent, string name, params string[] fields)
        {
            XmlElement elem = parent.OwnerDocument.CreateElement(name);
            parent.AppendChild(elem);
            foreach (string field in fields)
            {
                string[] pair = field.Split(new[] { '=' }, 2);
                if (pair[0].StartsWith("@"))
                    elem.SetAttribute(pair[0].Substring(1), pair[1]);
                else
                    elem.AppendChild(parent.OwnerDocument.CreateElement(pair[0])).InnerText = pair[1];
            }
        }

        private static string[] Connection(string id, params string[] fields)
        {
            // a field given by the test replaces the default of the same name
            return new[] { "@Id=" + id }.Concat(fields).Concat(ConnectionFields.Where(d => !fields.Any(f => f.Split('=')[0] == d.Split('=')[0]))).ToArray();
        }

        /// <summary>
        /// A folder with an RDP and a VNC connection that uses the credential, the credential and an application.
        /// </summary>
        private static XmlDocument OldSettings()
        {
            XmlDocument doc = new XmlDocument();
            XmlElement root = doc.CreateElement("vRDConfig");
            root.SetAttribute("Version", "4.2");
            doc.AppendChild(root);
            foreach (string section in new[] { "Credentials", "Connections", "Folders", "IndexTable", "History", "ExternalApps" })
                root.AppendChild(doc.CreateElement(section));
            Add(root["Folders"], "Folder", "@Id=1", "Name=Servers", "Description=lab", "Sorted=false", "LastUpdate=0", "LastUpdateBy=a",
                "ImageId=2", "TabColorStyle=0", "TabColor=");
            Add(root["Connections"], "Connection", Connection("2", "ConnectionName=rdp1", "ServerName=10.0.0.1", "Port=3390",
                "RDPColorDepth=24", "KeyboardMode=1", "Description=first"));
            Add(root["Connections"], "Connection", Connection("3", "ConnectionName=vnc1", "ServerName=10.0.0.2", "DefaultProtocol=2",
                "VNCPort=5901", "VNCEncoding=7", "VNCSharedConnection=true", "CredId=5", "CredsUsage=0"));
            Add(root["Credentials"], "Credential", "@Id=5", "Name=admin", "Description=d", "UserName=root", "Domain=LAB", "PasswordPrompt=false",
                "Password=" + Convert.ToBase64String(vSecureIT2.SetClearTextPassword("s3cret")), "UseLocalComputer=false", "LastUpdate=0", "LastUpdateBy=a");
            Add(root["ExternalApps"], "ExternalApp", "@Id=6", "DisplayName=Editor", "FileName=edit.exe", "Arguments=/x", "WorkDir=C:\\",
                "ImageId=", "WaitForExit=true", "UseShellExecute=false", "TryToIntegrate=false", "MaximumWaitExit=7", "MinimumWaitIntegrate=1",
                "MaximumWaitIntegrate=2");
            Add(root["IndexTable"], "Item", "@Id=1", "@ParentItemId=0", "@Type=Folder", "@OrderNum=1");
            Add(root["IndexTable"], "Item", "@Id=2", "@ParentItemId=1", "@Type=Connection", "@OrderNum=1");
            Add(root["IndexTable"], "Item", "@Id=3", "@ParentItemId=1", "@Type=Connection", "@OrderNum=2");
            Add(root["IndexTable"], "Item", "@Id=5", "@ParentItemId=-1", "@Type=Credential", "@OrderNum=1");
            Add(root["IndexTable"], "Item", "@Id=6", "@ParentItemId=-2", "@Type=ExternalApp", "@OrderNum=1");
            return doc;
        }

        private static T Property<T>(Guid itemId, Guid propertiesId)
        {
            return (T)SerializerFunctions.GetObjectFromXmlString(typeof(T), DataAccessor.PropertiesGet(itemId, Guid.Empty, propertiesId));
        }

        /// <summary>
        /// Answers each password dialog that opens with the password, and closes each message box.
        /// </summary>
        private static System.Windows.Forms.Timer AnswerPasswordDialogs(string password)
        {
            System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 50 };
            timer.Tick += delegate
            {
                foreach (Form dialog in Application.OpenForms.Cast<Form>().Where(f => f is CommonHelper.Dialogs.PasswordDialog || f.GetType().Name == "MessageBoxForm").ToList())
                {
                    foreach (TextBox box in dialog.Controls.OfType<TextBox>())
                        box.Text = password;
                    dialog.DialogResult = DialogResult.OK;
                }
            };
            timer.Start();
            return timer;
        }

        [Fact]
        public void SettingsFileMigratesIntoNewFileEnvironment()
        {
            // the settings file as the 2012 program exported it, encrypted with a password
            string oldFile = Path.Combine(m_Dir, "settings.clo");
            using (AnswerPasswordDialogs("pa55"))
                Assert.Equal(OldClasses.SPResult.Ok, OldClasses.CryptoHelper.EncryptWithPassword(OldSettings(), oldFile));
            EnvironmentAccessor.StartCustomEnvironment(Path.Combine(m_Dir, "new.roCCenv"), EnvironmentTypes.XML, "Null");
            Assert.True(DataAccessor.Initialize());
            DataAccessor.SetUserIdByName("tester");

            using (MigrationWizard wizard = new MigrationWizard())
            {
                ((RadioButton)wizard.Controls.Find("radioButtonFromFile", true)[0]).Checked = true;
                Wizard pages = (Wizard)wizard.Controls.Find("wizardMigration", true)[0];
                pages.NavigateNext();
                Control file = wizard.Controls.Find("textBoxFile", true)[0];
                file.Text = oldFile;
                // another password keeps the wizard on the file page; the file's own opens it
                using (AnswerPasswordDialogs("other"))
                    pages.NavigateNext();
                Assert.True(pages.SelectedPage.Contains(file));
                using (AnswerPasswordDialogs("pa55"))
                    pages.NavigateNext();
                ListView progress = (ListView)wizard.Controls.Find("listViewProgress", true)[0];
                Assert.Equal(string.Empty, wizard.Controls.Find("textBoxErrors", true)[0].Text);
                Assert.Equal(12, progress.Items.Count);
                Assert.All(progress.Items.Cast<ListViewItem>(), row => Assert.Equal("Successful", row.SubItems[1].Text));
            }

            // the tree: the folder below the connections root holds both connections
            DataAccessor.ClearCache();
            IBaseItem folder = DataAccessor.BaseItemGetChilds(DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderConnections).ItemId).Single();
            Assert.Equal("Servers", folder.Text);
            Assert.Equal(BaseIds.ImageIds.FolderGreen, folder.ImageId);
            List<IBaseItem> connections = DataAccessor.BaseItemGetChilds(folder.ItemId);
            Assert.Equal(new[] { "rdp1", "vnc1" }, connections.Select(c => c.Text).OrderBy(t => t).ToArray());
            IBaseItem rdp = connections.Single(c => c.Text == "rdp1"), vnc = connections.Single(c => c.Text == "vnc1");
            Assert.Equal("first", rdp.Description);

            // the properties of each protocol
            Assert.Equal("10.0.0.1", Property<ConnectionProperties>(rdp.ItemId, BaseIds.NodeRolePropertyIds.ConnectionProperties).Destination);
            Assert.Equal(ConnectionProtocols.VNC, Property<ConnectionProperties>(vnc.ItemId, BaseIds.NodeRolePropertyIds.ConnectionProperties).Protocol);
            Assert.Equal(CloudAdminCommon.DataObjects.ConnectionPlace.Tab, Property<DisplayProperties>(rdp.ItemId, BaseIds.NodeRolePropertyIds.BaseDisplay).ConnectionPlace);
            Assert.Equal(3390, Property<PlugInRDP.DataObjects.RDPConnectionProperties>(rdp.ItemId, BaseIds.NodeRolePropertyIds.RDP_Connection).Port);
            Assert.Equal(PlugInRDP.DataObjects.RDPExperienceProperties.RDPColorDepthTypes._24bit,
                Property<PlugInRDP.DataObjects.RDPExperienceProperties>(rdp.ItemId, BaseIds.NodeRolePropertyIds.RDP_Experience).ColorDepth);
            Assert.Equal(PlugInRDP.DataObjects.RDPLocalResourcesProperties.RDPKeyboardMode.ApplyRemote,
                Property<PlugInRDP.DataObjects.RDPLocalResourcesProperties>(rdp.ItemId, BaseIds.NodeRolePropertyIds.RDP_Resources).KeyboardMode);
            PlugInVNC.DataObjects.VNCConnectionProperties vncProps = Property<PlugInVNC.DataObjects.VNCConnectionProperties>(vnc.ItemId, BaseIds.NodeRolePropertyIds.VNC_Connection);
            Assert.Equal("5901", vncProps.Port);
            Assert.Equal(PlugInVNC.DataObjects.VNCEncodingTypes.ZRLE, vncProps.Encoding);
            Assert.True(vncProps.SharedConnection);

            // the credential, assigned to the VNC connection only, keeps its password
            IBaseItem credential = DataAccessor.BaseItemGetChilds(DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderCredentials).ItemId).Single();
            Assert.Equal("admin", credential.Text);
            CredentialsProperties credProps = Property<CredentialsProperties>(credential.ItemId, BaseIds.NodeRolePropertyIds.CredentialProperties);
            Assert.Equal("root", credProps.Username);
            Assert.Equal("LAB", credProps.Domain);
            Assert.Equal("s3cret", vSecureIT2.GetClearTextPassword(credProps.Password));
            Assert.Equal(credential.ItemId, Property<AssignedCredentialsProperties>(vnc.ItemId, BaseIds.NodeRolePropertyIds.CredAssignment).CredentialsId);
            Assert.Equal(string.Empty, DataAccessor.PropertiesGet(rdp.ItemId, Guid.Empty, BaseIds.NodeRolePropertyIds.CredAssignment));

            IBaseItem app = DataAccessor.BaseItemGetChilds(DataAccessor.GetRootItem(BaseIds.NodeTypeIds.FolderApplications).ItemId).Single();
            Assert.Equal("Editor", app.Text);
            ExtAppProperties appProps = Property<ExtAppProperties>(app.ItemId, BaseIds.NodeRolePropertyIds.ExtAppProperties);
            Assert.Equal("edit.exe", appProps.Filename);
            Assert.Equal("/x", appProps.Arguments);
            Assert.True(appProps.WaitForExit);
            Assert.Equal(7, appProps.MaxWaitTimeExit);
        }

        [Fact]
        public void ProfileLanguageFallsBackToTheUiCultureWhenTheInstallerKeyHasNone()
        {
            FieldInfo cached = typeof(OldClasses.ProfileData).GetField("ProfileXmlData", BindingFlags.NonPublic | BindingFlags.Static);
            cached.SetValue(null, null);
            OldClasses.ProfileData.UserProfileData = null;
            OldClasses.ProfileData.ProfileFilePath = Path.Combine(m_Dir, "profile.xml");
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"Software\JALVOTRO\RemoteDesktop2015").Close();
            try
            {
                Assert.Equal(Thread.CurrentThread.CurrentUICulture.LCID == 1031 ? "1031" : "1033",
                    OldClasses.ProfileData.GetValueAsString(OldClasses.ProfileKeys.LCID));
            }
            finally
            {
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKey(@"Software\JALVOTRO\RemoteDesktop2015");
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKey(@"Software\JALVOTRO");
                cached.SetValue(null, null);
                OldClasses.ProfileData.UserProfileData = null;
                OldClasses.ProfileData.ProfileFilePath = string.Empty;
            }
        }

        [Fact]
        public void OldSettingsFileFindsConnectionsOfCredentials()
        {
            string oldFile = Path.Combine(m_Dir, "settings.xml");
            OldSettings().Save(oldFile);
            OldClasses.XMLStoreProvider2012 store = new OldClasses.XMLStoreProvider2012(oldFile, true, false);
            Assert.Equal(OldClasses.SPResult.Ok, store.OpenConnection());
            Assert.Equal(new[] { 3 }, store.GetConnectionsOfCredentials(5));
        }
    }
}
