namespace PlugInVNC.Controls
{
    partial class ConnectionPropertiesControl
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.checkBoxX9 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX8 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX7 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX6 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX5 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX3 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX2 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX1 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX4 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.labelXGeneral = new DevComponents.DotNetBar.LabelX();
            this.labelPort = new System.Windows.Forms.Label();
            this.textBoxPort = new System.Windows.Forms.MaskedTextBox();
            this.labelAuthMode = new System.Windows.Forms.Label();
            this.labelEncoding = new System.Windows.Forms.Label();
            this.checkBoxCopyRect = new System.Windows.Forms.CheckBox();
            this.checkBoxSharedConnection = new System.Windows.Forms.CheckBox();
            this.labelXProxy = new DevComponents.DotNetBar.LabelX();
            this.labelProxyType = new System.Windows.Forms.Label();
            this.labelProxyIp = new System.Windows.Forms.Label();
            this.labelProxyPort = new System.Windows.Forms.Label();
            this.labelCredentials = new System.Windows.Forms.Label();
            this.textBoxProxyIp = new System.Windows.Forms.TextBox();
            this.textBoxProxyPort = new System.Windows.Forms.MaskedTextBox();
            this.comboTreeCredentials = new DevComponents.DotNetBar.Controls.ComboTree();
            this.comboBoxExAuthMode = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.comboBoxExEncoding = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.comboBoxExProxyType = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.tableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.AutoScroll = true;
            this.tableLayoutPanel1.ColumnCount = 4;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 170F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX9, 0, 10);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX8, 0, 9);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX7, 0, 5);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX6, 0, 8);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX5, 0, 7);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX3, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX2, 0, 3);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX1, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX4, 0, 4);
            this.tableLayoutPanel1.Controls.Add(this.labelXGeneral, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.labelPort, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.textBoxPort, 2, 1);
            this.tableLayoutPanel1.Controls.Add(this.labelAuthMode, 1, 2);
            this.tableLayoutPanel1.Controls.Add(this.labelEncoding, 1, 3);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxCopyRect, 1, 4);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxSharedConnection, 1, 5);
            this.tableLayoutPanel1.Controls.Add(this.labelXProxy, 0, 6);
            this.tableLayoutPanel1.Controls.Add(this.labelProxyType, 1, 7);
            this.tableLayoutPanel1.Controls.Add(this.labelProxyIp, 1, 8);
            this.tableLayoutPanel1.Controls.Add(this.labelProxyPort, 1, 9);
            this.tableLayoutPanel1.Controls.Add(this.labelCredentials, 1, 10);
            this.tableLayoutPanel1.Controls.Add(this.textBoxProxyIp, 2, 8);
            this.tableLayoutPanel1.Controls.Add(this.textBoxProxyPort, 2, 9);
            this.tableLayoutPanel1.Controls.Add(this.comboTreeCredentials, 2, 10);
            this.tableLayoutPanel1.Controls.Add(this.comboBoxExAuthMode, 2, 2);
            this.tableLayoutPanel1.Controls.Add(this.comboBoxExEncoding, 2, 3);
            this.tableLayoutPanel1.Controls.Add(this.comboBoxExProxyType, 2, 7);
            this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 12;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 17F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanel1.Size = new System.Drawing.Size(642, 411);
            this.tableLayoutPanel1.TabIndex = 0;
            // 
            // checkBoxX9
            // 
            this.checkBoxX9.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            // 
            // 
            // 
            this.checkBoxX9.BackgroundStyle.Class = "";
            this.checkBoxX9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX9.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX9.Location = new System.Drawing.Point(3, 289);
            this.checkBoxX9.Name = "checkBoxX9";
            this.checkBoxX9.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX9.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2005;
            this.checkBoxX9.TabIndex = 24;
            this.checkBoxX9.Tag = "MultiEdit:VncProxyCredentials";
            this.checkBoxX9.Visible = false;
            // 
            // checkBoxX8
            // 
            this.checkBoxX8.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            // 
            // 
            // 
            this.checkBoxX8.BackgroundStyle.Class = "";
            this.checkBoxX8.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX8.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX8.Location = new System.Drawing.Point(3, 262);
            this.checkBoxX8.Name = "checkBoxX8";
            this.checkBoxX8.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX8.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2005;
            this.checkBoxX8.TabIndex = 21;
            this.checkBoxX8.Tag = "MultiEdit:VncProxyPort";
            this.checkBoxX8.Visible = false;
            // 
            // checkBoxX7
            // 
            this.checkBoxX7.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            // 
            // 
            // 
            this.checkBoxX7.BackgroundStyle.Class = "";
            this.checkBoxX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX7.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX7.Location = new System.Drawing.Point(3, 146);
            this.checkBoxX7.Name = "checkBoxX7";
            this.checkBoxX7.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX7.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2005;
            this.checkBoxX7.TabIndex = 12;
            this.checkBoxX7.Tag = "MultiEdit:VncSharedConnection";
            this.checkBoxX7.Visible = false;
            // 
            // checkBoxX6
            // 
            this.checkBoxX6.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            // 
            // 
            // 
            this.checkBoxX6.BackgroundStyle.Class = "";
            this.checkBoxX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX6.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX6.Location = new System.Drawing.Point(3, 235);
            this.checkBoxX6.Name = "checkBoxX6";
            this.checkBoxX6.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX6.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2005;
            this.checkBoxX6.TabIndex = 18;
            this.checkBoxX6.Tag = "MultiEdit:VncProxyIpAddress";
            this.checkBoxX6.Visible = false;
            // 
            // checkBoxX5
            // 
            this.checkBoxX5.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            // 
            // 
            // 
            this.checkBoxX5.BackgroundStyle.Class = "";
            this.checkBoxX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX5.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX5.Location = new System.Drawing.Point(3, 208);
            this.checkBoxX5.Name = "checkBoxX5";
            this.checkBoxX5.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX5.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2005;
            this.checkBoxX5.TabIndex = 15;
            this.checkBoxX5.Tag = "MultiEdit:VncProxyType";
            this.checkBoxX5.Visible = false;
            // 
            // checkBoxX3
            // 
            this.checkBoxX3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            // 
            // 
            // 
            this.checkBoxX3.BackgroundStyle.Class = "";
            this.checkBoxX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX3.Location = new System.Drawing.Point(3, 38);
            this.checkBoxX3.Name = "checkBoxX3";
            this.checkBoxX3.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2005;
            this.checkBoxX3.TabIndex = 1;
            this.checkBoxX3.Tag = "MultiEdit:VncPort";
            this.checkBoxX3.Visible = false;
            // 
            // checkBoxX2
            // 
            this.checkBoxX2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            // 
            // 
            // 
            this.checkBoxX2.BackgroundStyle.Class = "";
            this.checkBoxX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX2.Location = new System.Drawing.Point(3, 92);
            this.checkBoxX2.Name = "checkBoxX2";
            this.checkBoxX2.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2005;
            this.checkBoxX2.TabIndex = 7;
            this.checkBoxX2.Tag = "MultiEdit:VncEncoding";
            this.checkBoxX2.Visible = false;
            // 
            // checkBoxX1
            // 
            this.checkBoxX1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            // 
            // 
            // 
            this.checkBoxX1.BackgroundStyle.Class = "";
            this.checkBoxX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX1.Location = new System.Drawing.Point(3, 65);
            this.checkBoxX1.Name = "checkBoxX1";
            this.checkBoxX1.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2005;
            this.checkBoxX1.TabIndex = 4;
            this.checkBoxX1.Tag = "MultiEdit:VncAuthentication";
            this.checkBoxX1.Visible = false;
            // 
            // checkBoxX4
            // 
            this.checkBoxX4.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            // 
            // 
            // 
            this.checkBoxX4.BackgroundStyle.Class = "";
            this.checkBoxX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX4.Location = new System.Drawing.Point(3, 119);
            this.checkBoxX4.Name = "checkBoxX4";
            this.checkBoxX4.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX4.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2005;
            this.checkBoxX4.TabIndex = 10;
            this.checkBoxX4.Tag = "MultiEdit:VncCopyRect";
            this.checkBoxX4.Visible = false;
            // 
            // labelXGeneral
            // 
            // 
            // 
            // 
            this.labelXGeneral.BackgroundStyle.Class = "";
            this.labelXGeneral.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.tableLayoutPanel1.SetColumnSpan(this.labelXGeneral, 4);
            this.labelXGeneral.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelXGeneral.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelXGeneral.Location = new System.Drawing.Point(3, 3);
            this.labelXGeneral.Name = "labelXGeneral";
            this.labelXGeneral.Size = new System.Drawing.Size(636, 29);
            this.labelXGeneral.TabIndex = 0;
            this.labelXGeneral.Text = "General";
            // 
            // labelPort
            // 
            this.labelPort.AutoSize = true;
            this.labelPort.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelPort.Location = new System.Drawing.Point(28, 35);
            this.labelPort.Name = "labelPort";
            this.labelPort.Size = new System.Drawing.Size(164, 27);
            this.labelPort.TabIndex = 2;
            this.labelPort.Text = "Port:";
            this.labelPort.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // textBoxPort
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.textBoxPort, 2);
            this.textBoxPort.Dock = System.Windows.Forms.DockStyle.Fill;
            this.textBoxPort.HidePromptOnLeave = true;
            this.textBoxPort.Location = new System.Drawing.Point(198, 38);
            this.textBoxPort.Mask = "09999";
            this.textBoxPort.Name = "textBoxPort";
            this.textBoxPort.ResetOnPrompt = false;
            this.textBoxPort.ResetOnSpace = false;
            this.textBoxPort.Size = new System.Drawing.Size(441, 20);
            this.textBoxPort.TabIndex = 3;
            this.textBoxPort.Text = "5900";
            // 
            // labelAuthMode
            // 
            this.labelAuthMode.AutoSize = true;
            this.labelAuthMode.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelAuthMode.Location = new System.Drawing.Point(28, 62);
            this.labelAuthMode.Name = "labelAuthMode";
            this.labelAuthMode.Size = new System.Drawing.Size(164, 27);
            this.labelAuthMode.TabIndex = 5;
            this.labelAuthMode.Text = "Authentication mode:";
            this.labelAuthMode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // labelEncoding
            // 
            this.labelEncoding.AutoSize = true;
            this.labelEncoding.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelEncoding.Location = new System.Drawing.Point(28, 89);
            this.labelEncoding.Name = "labelEncoding";
            this.labelEncoding.Size = new System.Drawing.Size(164, 27);
            this.labelEncoding.TabIndex = 8;
            this.labelEncoding.Text = "Encoding:";
            this.labelEncoding.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // checkBoxCopyRect
            // 
            this.checkBoxCopyRect.AutoSize = true;
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxCopyRect, 3);
            this.checkBoxCopyRect.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxCopyRect.Location = new System.Drawing.Point(28, 119);
            this.checkBoxCopyRect.Name = "checkBoxCopyRect";
            this.checkBoxCopyRect.Size = new System.Drawing.Size(611, 21);
            this.checkBoxCopyRect.TabIndex = 11;
            this.checkBoxCopyRect.Text = "Use CopyRect encoding";
            this.checkBoxCopyRect.UseVisualStyleBackColor = true;
            // 
            // checkBoxSharedConnection
            // 
            this.checkBoxSharedConnection.AutoSize = true;
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxSharedConnection, 3);
            this.checkBoxSharedConnection.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxSharedConnection.Location = new System.Drawing.Point(28, 146);
            this.checkBoxSharedConnection.Name = "checkBoxSharedConnection";
            this.checkBoxSharedConnection.Size = new System.Drawing.Size(611, 21);
            this.checkBoxSharedConnection.TabIndex = 13;
            this.checkBoxSharedConnection.Text = "Shared connection";
            this.checkBoxSharedConnection.UseVisualStyleBackColor = true;
            // 
            // labelXProxy
            // 
            // 
            // 
            // 
            this.labelXProxy.BackgroundStyle.Class = "";
            this.labelXProxy.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.tableLayoutPanel1.SetColumnSpan(this.labelXProxy, 4);
            this.labelXProxy.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelXProxy.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelXProxy.Location = new System.Drawing.Point(3, 173);
            this.labelXProxy.Name = "labelXProxy";
            this.labelXProxy.Size = new System.Drawing.Size(636, 29);
            this.labelXProxy.TabIndex = 14;
            this.labelXProxy.Text = "Proxy";
            // 
            // labelProxyType
            // 
            this.labelProxyType.AutoSize = true;
            this.labelProxyType.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelProxyType.Location = new System.Drawing.Point(28, 205);
            this.labelProxyType.Name = "labelProxyType";
            this.labelProxyType.Size = new System.Drawing.Size(164, 27);
            this.labelProxyType.TabIndex = 16;
            this.labelProxyType.Text = "Type:";
            this.labelProxyType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // labelProxyIp
            // 
            this.labelProxyIp.AutoSize = true;
            this.labelProxyIp.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelProxyIp.Location = new System.Drawing.Point(28, 232);
            this.labelProxyIp.Name = "labelProxyIp";
            this.labelProxyIp.Size = new System.Drawing.Size(164, 27);
            this.labelProxyIp.TabIndex = 19;
            this.labelProxyIp.Text = "IP Address:";
            this.labelProxyIp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // labelProxyPort
            // 
            this.labelProxyPort.AutoSize = true;
            this.labelProxyPort.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelProxyPort.Location = new System.Drawing.Point(28, 259);
            this.labelProxyPort.Name = "labelProxyPort";
            this.labelProxyPort.Size = new System.Drawing.Size(164, 27);
            this.labelProxyPort.TabIndex = 22;
            this.labelProxyPort.Text = "Port:";
            this.labelProxyPort.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // labelCredentials
            // 
            this.labelCredentials.AutoSize = true;
            this.labelCredentials.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelCredentials.Location = new System.Drawing.Point(28, 286);
            this.labelCredentials.Name = "labelCredentials";
            this.labelCredentials.Size = new System.Drawing.Size(164, 27);
            this.labelCredentials.TabIndex = 25;
            this.labelCredentials.Text = "Credentials:";
            this.labelCredentials.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // textBoxProxyIp
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.textBoxProxyIp, 2);
            this.textBoxProxyIp.Dock = System.Windows.Forms.DockStyle.Fill;
            this.textBoxProxyIp.Location = new System.Drawing.Point(198, 235);
            this.textBoxProxyIp.Name = "textBoxProxyIp";
            this.textBoxProxyIp.Size = new System.Drawing.Size(441, 20);
            this.textBoxProxyIp.TabIndex = 20;
            // 
            // textBoxProxyPort
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.textBoxProxyPort, 2);
            this.textBoxProxyPort.Dock = System.Windows.Forms.DockStyle.Fill;
            this.textBoxProxyPort.HidePromptOnLeave = true;
            this.textBoxProxyPort.Location = new System.Drawing.Point(198, 262);
            this.textBoxProxyPort.Mask = "09999";
            this.textBoxProxyPort.Name = "textBoxProxyPort";
            this.textBoxProxyPort.ResetOnPrompt = false;
            this.textBoxProxyPort.ResetOnSpace = false;
            this.textBoxProxyPort.Size = new System.Drawing.Size(441, 20);
            this.textBoxProxyPort.TabIndex = 23;
            this.textBoxProxyPort.Text = "0";
            // 
            // comboTreeCredentials
            // 
            this.comboTreeCredentials.BackColor = System.Drawing.SystemColors.Window;
            // 
            // 
            // 
            this.comboTreeCredentials.BackgroundStyle.Class = "TextBoxBorder";
            this.comboTreeCredentials.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.comboTreeCredentials.ButtonDropDown.Visible = true;
            this.tableLayoutPanel1.SetColumnSpan(this.comboTreeCredentials, 2);
            this.comboTreeCredentials.Dock = System.Windows.Forms.DockStyle.Fill;
            this.comboTreeCredentials.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F";
            this.comboTreeCredentials.Location = new System.Drawing.Point(198, 289);
            this.comboTreeCredentials.Name = "comboTreeCredentials";
            this.comboTreeCredentials.Size = new System.Drawing.Size(441, 21);
            this.comboTreeCredentials.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2005;
            this.comboTreeCredentials.TabIndex = 26;
            // 
            // comboBoxExAuthMode
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.comboBoxExAuthMode, 2);
            this.comboBoxExAuthMode.DisplayMember = "Text";
            this.comboBoxExAuthMode.Dock = System.Windows.Forms.DockStyle.Fill;
            this.comboBoxExAuthMode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.comboBoxExAuthMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxExAuthMode.FormattingEnabled = true;
            this.comboBoxExAuthMode.ItemHeight = 14;
            this.comboBoxExAuthMode.Location = new System.Drawing.Point(198, 65);
            this.comboBoxExAuthMode.Name = "comboBoxExAuthMode";
            this.comboBoxExAuthMode.Size = new System.Drawing.Size(441, 20);
            this.comboBoxExAuthMode.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2005;
            this.comboBoxExAuthMode.TabIndex = 6;
            // 
            // comboBoxExEncoding
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.comboBoxExEncoding, 2);
            this.comboBoxExEncoding.DisplayMember = "Text";
            this.comboBoxExEncoding.Dock = System.Windows.Forms.DockStyle.Fill;
            this.comboBoxExEncoding.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.comboBoxExEncoding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxExEncoding.FormattingEnabled = true;
            this.comboBoxExEncoding.ItemHeight = 14;
            this.comboBoxExEncoding.Location = new System.Drawing.Point(198, 92);
            this.comboBoxExEncoding.Name = "comboBoxExEncoding";
            this.comboBoxExEncoding.Size = new System.Drawing.Size(441, 20);
            this.comboBoxExEncoding.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2005;
            this.comboBoxExEncoding.TabIndex = 9;
            // 
            // comboBoxExProxyType
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.comboBoxExProxyType, 2);
            this.comboBoxExProxyType.DisplayMember = "Text";
            this.comboBoxExProxyType.Dock = System.Windows.Forms.DockStyle.Fill;
            this.comboBoxExProxyType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.comboBoxExProxyType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxExProxyType.FormattingEnabled = true;
            this.comboBoxExProxyType.ItemHeight = 14;
            this.comboBoxExProxyType.Location = new System.Drawing.Point(198, 208);
            this.comboBoxExProxyType.Name = "comboBoxExProxyType";
            this.comboBoxExProxyType.Size = new System.Drawing.Size(441, 20);
            this.comboBoxExProxyType.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2005;
            this.comboBoxExProxyType.TabIndex = 17;
            this.comboBoxExProxyType.SelectedIndexChanged += new System.EventHandler(this.comboBoxExProxyType_SelectedIndexChanged);
            // 
            // ConnectionPropertiesControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tableLayoutPanel1);
            this.Name = "ConnectionPropertiesControl";
            this.Size = new System.Drawing.Size(642, 411);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private DevComponents.DotNetBar.LabelX labelXGeneral;
        private System.Windows.Forms.Label labelPort;
        private System.Windows.Forms.MaskedTextBox textBoxPort;
        private System.Windows.Forms.Label labelAuthMode;
        private System.Windows.Forms.Label labelEncoding;
        private System.Windows.Forms.CheckBox checkBoxCopyRect;
        private System.Windows.Forms.CheckBox checkBoxSharedConnection;
        private DevComponents.DotNetBar.LabelX labelXProxy;
        private System.Windows.Forms.Label labelProxyType;
        private System.Windows.Forms.Label labelProxyIp;
        private System.Windows.Forms.Label labelProxyPort;
        private System.Windows.Forms.Label labelCredentials;
        private System.Windows.Forms.TextBox textBoxProxyIp;
        private System.Windows.Forms.MaskedTextBox textBoxProxyPort;
        private DevComponents.DotNetBar.Controls.ComboTree comboTreeCredentials;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExAuthMode;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExEncoding;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExProxyType;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX9;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX8;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX7;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX6;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX5;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX3;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX2;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX1;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX4;
    }
}
