using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.Config;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminUI.Dialogs;
using CloudAdminUI.DockControls;
using BaseItem = CloudAdminAPI.DataObjects.BaseItem;
using DevComponents.AdvTree;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;
using Xunit;

namespace CloudAdminUI.Tests
{
    public class UiJobTests : IDisposable
    {
        private readonly TestEnvironment m_Env = new TestEnvironment();

        public void Dispose()
        {
            m_Env.Dispose();
        }

        private void OpenFileEnvironment()
        {
            m_Env.AddFileEnvironment("Office", null);
            Assert.True(DataAccessor.Initialize());
        }

        private static Control Create(string name)
        {
            switch (name)
            {
                case "EnvironmentManager": return new EnvironmentManager(true);
                case "DatabaseWizard": return new DatabaseWizard(true);
                case "LoginDialog": return new LoginDialog(false, new CmdLineArguments());
                case "SplashScreen": return new SplashScreen();
                case "DialogInfoAbout": return new DialogInfoAbout();
                case "UsersAdministrationDialog": return new UsersAdministrationDialog();
                case "OfflineReconnectDialog": return new OfflineReconnectDialog();
                case "ScreenshotVideoSaveDialog": return new ScreenshotVideoSaveDialog();
                case "NavigationControl": return new NavigationControl();
                case "OverviewControl": return new OverviewControl();
                case "FindControl": return new FindControl();
                case "ComputerLogControl": return new ComputerLogControl();
                case "ConnectionControl":
                    SamplePlugIn.Load();
                    ConnectionParameter conn = new ConnectionParameter
                    {
                        BaseItem = new BaseItem { ItemId = Guid.NewGuid(), Text = "server" },
                        Protocol = ConnectionProtocols.VNC,
                        ConnPlace = ConnectionPlace.Tab,
                        DisplayProperties = new DisplayProperties(),
                        SpecialParameters = new Dictionary<string, object>()
                    };
                    return new ConnectionControl(conn, new TD.SandDock.DockableWindow());
            }
            throw new ArgumentException(name);
        }

        [Theory]
        [InlineData("EnvironmentManager")]
        [InlineData("DatabaseWizard")]
        [InlineData("LoginDialog")]
        [InlineData("SplashScreen")]
        [InlineData("DialogInfoAbout")]
        [InlineData("UsersAdministrationDialog")]
        [InlineData("OfflineReconnectDialog")]
        [InlineData("ScreenshotVideoSaveDialog")]
        [InlineData("NavigationControl")]
        [InlineData("OverviewControl")]
        [InlineData("FindControl")]
        [InlineData("ComputerLogControl")]
        [InlineData("ConnectionControl")]
        public void WindowIsBuiltAndShownWithItsResources(string name)
        {
            OpenFileEnvironment();
            Ui.Run(() =>
            {
                Control control = Create(name);
                Form form = control as Form;
                if (form == null)
                {
                    form = new Form { ClientSize = new System.Drawing.Size(640, 480) };
                    // a connection document lives in its dock window
                    form.Controls.Add(control.Parent ?? control);
                    (control.Parent ?? control).Dock = DockStyle.Fill;
                    // the focus stays off the control: its search fields tell the main window,
                    // which is not there
                    Button focus = new Button();
                    form.Controls.Add(focus);
                    form.ActiveControl = focus;
                }
                form.Show();
                Ui.Pump(200);
                Assert.True(control.Visible);
                Assert.NotEmpty(control.Controls);
                if (name == "SplashScreen")
                {
                    // the whole layout comes from the form's resources
                    Button start = Ui.Field<ButtonX>(control, "buttonXContinue");
                    Assert.True(form.ClientRectangle.Contains(start.Bounds));
                    Assert.True(start.Width > 50);
                }
                form.Close();
            });
        }

        [Fact]
        public void DatabaseWizardConnectionCheckReportsAnUnreachableServer()
        {
            Ui.Run(() =>
            {
                using (DatabaseWizard wizard = new DatabaseWizard(true))
                {
                    wizard.Show();
                    Ui.Field<RadioButton>(wizard, "radioButtonDatabaseLocation").Checked = false;
                    // nothing listens on port 1 of this machine
                    Ui.Field<TextBox>(wizard, "textBoxConnectiongString").Text = "Server=127.0.0.1,1;Database=console;Integrated Security=true;Connect Timeout=3";
                    string header = null;
                    Ui.WhenShown(form => form.GetType().Name == "TaskDialogForm", form =>
                    {
                        foreach (Control c in form.Controls)
                            if (c is Label && header == null) header = c.Text;
                        form.Close();
                    });
                    typeof(DatabaseWizard).GetMethod("buttonTestConnection_Click", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                        .Invoke(wizard, new object[] { wizard, EventArgs.Empty });
                    Assert.Equal(CloudAdminUI.Properties.Resources.DatabaseWizard_ConnectionCheckedFailed, header);
                }
            });
        }

        [Fact]
        public void EnvironmentManagerListsAddsAndRemovesAFileEnvironment()
        {
            m_Env.AddFileEnvironment("Office", null);
            string newFile = Path.Combine(m_Env.Dir, "Lab.roCCenv");
            Ui.Run(() =>
            {
                EnvironmentManager manager = new EnvironmentManager(true);
                ListViewEx list = Ui.Field<ListViewEx>(manager, "listViewExEnvironments");
                manager.Show();
                Assert.Equal(new[] { "Office" }, Names(list));
                Assert.Same(list.Groups[0], list.Items[0].Group);

                // Add > File: the wizard creates the environment file
                Ui.WhenShown<FileEnvironmentWizard>(wizard =>
                {
                    Ui.Field<TextBox>(wizard, "textBoxName").Text = "Office";
                    Ui.Field<TextBox>(wizard, "textBoxFile").Text = newFile;
                    Ui.Field<CheckBox>(wizard, "checkBoxConnectAfterCreate").Checked = false;
                    // names identify environments: a second one named Office is refused
                    Ui.Answer(DialogResult.OK, wizard);
                    Ui.Field<ButtonX>(wizard, "buttonXOK").PerformClick();
                    Ui.Field<TextBox>(wizard, "textBoxName").Text = "Lab";
                    // a new environment password must be typed twice alike
                    CommonUIHelper.KeyValue.KeyValueComboHelper.SetComboIndexKeyString(Ui.Field<ComboBoxEx>(wizard, "comboBoxExProtection"), (int)EnvironmentProtectionTypes.EnvironmentPassword);
                    Ui.Field<TextBox>(wizard, "textBoxPassword").Text = "s3cret";
                    Ui.Field<TextBox>(wizard, "textBoxPasswordConfirm").Text = "other";
                    Assert.False(Ui.Field<ButtonX>(wizard, "buttonXOK").Enabled);
                    Ui.Field<TextBox>(wizard, "textBoxPasswordConfirm").Text = "s3cret";
                    Ui.Field<ButtonX>(wizard, "buttonXOK").PerformClick();
                });
                Ui.Field<ToolStripMenuItem>(manager, "fileToolStripMenuItem").PerformClick();
                Assert.Equal(new[] { "Office", "Lab" }, Names(list));
                Assert.True(File.Exists(newFile));
                Assert.Equal(newFile, EnvironmentAccessor.ReadAllEnvironments().Find(env => env.EnvironmentName == "Lab").ConnectionString);

                // Remove asks first
                list.Items[1].Selected = true;
                Ui.Answer(DialogResult.Yes, manager);
                Ui.Field<ButtonX>(manager, "buttonXRemove").PerformClick();
                Assert.Equal(new[] { "Office" }, Names(list));
                Assert.Single(EnvironmentAccessor.ReadAllEnvironments());
                manager.Close();
            });
        }

        private static string[] Names(ListView list)
        {
            List<string> names = new List<string>();
            foreach (ListViewItem item in list.Items)
                names.Add(item.Text);
            return names.ToArray();
        }

        [Fact]
        public void LoginDialogOpensFileEnvironmentWithItsPasswordAndRefusesAWrongOne()
        {
            m_Env.AddFileEnvironment("Secret", "right-pwd");
            Ui.Run(() =>
            {
                LoginDialog login = new LoginDialog(false, new CmdLineArguments());
                TextBox password = Ui.Field<TextBox>(login, "textBoxPassword");
                ButtonX loginButton = Ui.Field<ButtonX>(login, "buttonXLogin");
                bool stayedOpen = false;
                Ui.WhenShown(form => form == login, form =>
                {
                    password.Text = "wrong-pwd";
                    Ui.Answer(DialogResult.OK, login);
                    loginButton.PerformClick();
                    stayedOpen = login.Visible && login.DialogResult == DialogResult.None;
                    password.Text = "right-pwd";
                    loginButton.PerformClick();
                });
                Assert.Equal(DialogResult.OK, login.ShowDialog());
                Assert.True(stayedOpen);
            });
            Assert.NotNull(DataAccessor.GetRootItems());
        }

        [Fact]
        public void FindControlFindsAnItemByName()
        {
            OpenFileEnvironment();
            SamplePlugIn.Load();
            IBaseItem root = DataAccessor.GetRootItem(CloudAdminAPI.BaseIds.NodeTypeIds.FolderConnections);
            foreach (string name in new[] { "web-server-01", "db-server-02" })
                DataAccessor.BaseItemSet(new BaseItem { ItemId = Guid.NewGuid(), ParentItemId = root.ItemId, NodeTypeId = CloudAdminAPI.BaseIds.NodeTypeIds.Connection, Text = name, Description = string.Empty });
            ProfileAccessor.Profile.SearchBufferExpireTimeout = 100;
            Ui.Run(() =>
            {
                AdvTree tree = new AdvTree();
                TreeBuilder.CreateRootNodes(DataAccessor.GetRootItems(), tree, null, 16);
                FindControl find = new FindControl();
                Form form = new Form();
                form.Controls.Add(find);
                form.Show();
                find.AdvTree = tree;
                Ui.Field<TextBox>(find, "textBoxFind").Text = "WEB-server";
                Ui.Pump(500);
                DataGridViewX grid = Ui.Field<DataGridViewX>(find, "dataGridViewX1");
                Assert.Equal(1, grid.Rows.Count);
                FindItem found = (FindItem)grid.Rows[0].DataBoundItem;
                Assert.Equal("web-server-01", found.DisplayName);
                Assert.Equal(@"Connections\web-server-01", found.DisplayPath);
                form.Close();
            });
        }

        [Fact]
        public void FindControlIsBuiltWithTheSearchBufferSwitchedOff()
        {
            ProfileAccessor.Profile.SearchBufferExpireTimeout = 0;
            Ui.Run(() => new FindControl().Dispose());
        }
    }
}
