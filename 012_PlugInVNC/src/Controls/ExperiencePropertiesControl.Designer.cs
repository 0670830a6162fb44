namespace PlugInVNC.Controls
{
   partial class ExperiencePropertiesControl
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
      /// Required method for Designer support.
      /// </summary>
      private void InitializeComponent()
      {
         this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
         this.comboBoxExDSMPlugin = new DevComponents.DotNetBar.Controls.ComboBoxEx();
         this.buttonXMSRC4BrowseKeyPath = new DevComponents.DotNetBar.ButtonX();
         this.checkBoxX11 = new DevComponents.DotNetBar.Controls.CheckBoxX();
         this.checkBoxX10 = new DevComponents.DotNetBar.Controls.CheckBoxX();
         this.checkBoxX9 = new DevComponents.DotNetBar.Controls.CheckBoxX();
         this.checkBoxX8 = new DevComponents.DotNetBar.Controls.CheckBoxX();
         this.checkBoxX7 = new DevComponents.DotNetBar.Controls.CheckBoxX();
         this.checkBoxX6 = new DevComponents.DotNetBar.Controls.CheckBoxX();
         this.checkBoxX5 = new DevComponents.DotNetBar.Controls.CheckBoxX();
         this.checkBoxX3 = new DevComponents.DotNetBar.Controls.CheckBoxX();
         this.checkBoxX2 = new DevComponents.DotNetBar.Controls.CheckBoxX();
         this.checkBoxX1 = new DevComponents.DotNetBar.Controls.CheckBoxX();
         this.checkBoxX4 = new DevComponents.DotNetBar.Controls.CheckBoxX();
         this.labelXAppearance = new DevComponents.DotNetBar.LabelX();
         this.labelXCompressionAndQuality = new DevComponents.DotNetBar.LabelX();
         this.checkBoxCustomCompression = new System.Windows.Forms.CheckBox();
         this.labelCustomCompressionMin = new System.Windows.Forms.Label();
         this.labelAutoSizeMode = new System.Windows.Forms.Label();
         this.checkBoxViewOnly = new System.Windows.Forms.CheckBox();
         this.checkBox8BitColorMode = new System.Windows.Forms.CheckBox();
         this.labelCustomCompressionMax = new System.Windows.Forms.Label();
         this.checkBoxJpegQuality = new System.Windows.Forms.CheckBox();
         this.labelJpegCompressionMin = new System.Windows.Forms.Label();
         this.labelJpegCompressionMax = new System.Windows.Forms.Label();
         this.labelXEncryption = new DevComponents.DotNetBar.LabelX();
         this.labelSecureVNCKeyPath = new System.Windows.Forms.Label();
         this.textBoxSecureVNCKeyPath = new System.Windows.Forms.TextBox();
         this.buttonXSecureVNCBrowseKeyPath = new DevComponents.DotNetBar.ButtonX();
         this.comboBoxExAutoSizeMode = new DevComponents.DotNetBar.Controls.ComboBoxEx();
         this.sliderJpegCompression = new DevComponents.DotNetBar.Controls.Slider();
         this.sliderCustomCompression = new DevComponents.DotNetBar.Controls.Slider();
         this.labelColorDepth = new System.Windows.Forms.Label();
         this.comboBoxExColorDepth = new DevComponents.DotNetBar.Controls.ComboBoxEx();
         this.labelMSRC4KeyPath = new System.Windows.Forms.Label();
         this.labelDSMPlugin = new System.Windows.Forms.Label();
         this.textBoxMSRC4KeyPath = new System.Windows.Forms.TextBox();
         this.tableLayoutPanel1.SuspendLayout();
         this.SuspendLayout();
         // 
         // tableLayoutPanel1
         // 
         this.tableLayoutPanel1.AutoScroll = true;
         this.tableLayoutPanel1.ColumnCount = 7;
         this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25F));
         this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
         this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
         this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110F));
         this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
         this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30F));
         this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
         this.tableLayoutPanel1.Controls.Add(this.comboBoxExDSMPlugin, 4, 1);
         this.tableLayoutPanel1.Controls.Add(this.buttonXMSRC4BrowseKeyPath, 5, 2);
         this.tableLayoutPanel1.Controls.Add(this.checkBoxX11, 0, 2);
         this.tableLayoutPanel1.Controls.Add(this.checkBoxX10, 0, 8);
         this.tableLayoutPanel1.Controls.Add(this.checkBoxX9, 0, 11);
         this.tableLayoutPanel1.Controls.Add(this.checkBoxX8, 0, 13);
         this.tableLayoutPanel1.Controls.Add(this.checkBoxX7, 0, 12);
         this.tableLayoutPanel1.Controls.Add(this.checkBoxX6, 0, 10);
         this.tableLayoutPanel1.Controls.Add(this.checkBoxX5, 0, 6);
         this.tableLayoutPanel1.Controls.Add(this.checkBoxX3, 0, 3);
         this.tableLayoutPanel1.Controls.Add(this.checkBoxX2, 0, 5);
         this.tableLayoutPanel1.Controls.Add(this.checkBoxX1, 0, 1);
         this.tableLayoutPanel1.Controls.Add(this.checkBoxX4, 0, 7);
         this.tableLayoutPanel1.Controls.Add(this.labelXAppearance, 0, 4);
         this.tableLayoutPanel1.Controls.Add(this.labelXCompressionAndQuality, 0, 9);
         this.tableLayoutPanel1.Controls.Add(this.checkBoxCustomCompression, 1, 10);
         this.tableLayoutPanel1.Controls.Add(this.labelCustomCompressionMin, 2, 11);
         this.tableLayoutPanel1.Controls.Add(this.labelAutoSizeMode, 1, 5);
         this.tableLayoutPanel1.Controls.Add(this.checkBoxViewOnly, 1, 6);
         this.tableLayoutPanel1.Controls.Add(this.checkBox8BitColorMode, 1, 7);
         this.tableLayoutPanel1.Controls.Add(this.labelCustomCompressionMax, 5, 11);
         this.tableLayoutPanel1.Controls.Add(this.checkBoxJpegQuality, 1, 12);
         this.tableLayoutPanel1.Controls.Add(this.labelJpegCompressionMin, 2, 13);
         this.tableLayoutPanel1.Controls.Add(this.labelJpegCompressionMax, 5, 13);
         this.tableLayoutPanel1.Controls.Add(this.labelXEncryption, 0, 0);
         this.tableLayoutPanel1.Controls.Add(this.labelSecureVNCKeyPath, 1, 3);
         this.tableLayoutPanel1.Controls.Add(this.textBoxSecureVNCKeyPath, 4, 3);
         this.tableLayoutPanel1.Controls.Add(this.buttonXSecureVNCBrowseKeyPath, 5, 3);
         this.tableLayoutPanel1.Controls.Add(this.comboBoxExAutoSizeMode, 4, 5);
         this.tableLayoutPanel1.Controls.Add(this.sliderJpegCompression, 3, 13);
         this.tableLayoutPanel1.Controls.Add(this.sliderCustomCompression, 3, 11);
         this.tableLayoutPanel1.Controls.Add(this.labelColorDepth, 1, 8);
         this.tableLayoutPanel1.Controls.Add(this.comboBoxExColorDepth, 4, 8);
         this.tableLayoutPanel1.Controls.Add(this.labelMSRC4KeyPath, 1, 2);
         this.tableLayoutPanel1.Controls.Add(this.labelDSMPlugin, 1, 1);
         this.tableLayoutPanel1.Controls.Add(this.textBoxMSRC4KeyPath, 4, 2);
         this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
         this.tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
         this.tableLayoutPanel1.Name = "tableLayoutPanel1";
         this.tableLayoutPanel1.RowCount = 15;
         this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
         this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
         this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
         this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
         this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
         this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
         this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
         this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
         this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
         this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
         this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
         this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F));
         this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
         this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32F));
         this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
         this.tableLayoutPanel1.Size = new System.Drawing.Size(599, 449);
         this.tableLayoutPanel1.TabIndex = 0;
         // 
         // comboBoxExDSMPlugin
         // 
         this.tableLayoutPanel1.SetColumnSpan(this.comboBoxExDSMPlugin, 2);
         this.comboBoxExDSMPlugin.DisplayMember = "Text";
         this.comboBoxExDSMPlugin.Dock = System.Windows.Forms.DockStyle.Fill;
         this.comboBoxExDSMPlugin.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
         this.comboBoxExDSMPlugin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
         this.comboBoxExDSMPlugin.FormattingEnabled = true;
         this.comboBoxExDSMPlugin.ItemHeight = 14;
         this.comboBoxExDSMPlugin.Location = new System.Drawing.Point(178, 38);
         this.comboBoxExDSMPlugin.Name = "comboBoxExDSMPlugin";
         this.comboBoxExDSMPlugin.Size = new System.Drawing.Size(418, 20);
         this.comboBoxExDSMPlugin.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
         this.comboBoxExDSMPlugin.TabIndex = 3;
         // 
         // buttonXMSRC4BrowseKeyPath
         // 
         this.buttonXMSRC4BrowseKeyPath.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
         this.buttonXMSRC4BrowseKeyPath.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground;
         this.buttonXMSRC4BrowseKeyPath.Dock = System.Windows.Forms.DockStyle.Fill;
         this.buttonXMSRC4BrowseKeyPath.Location = new System.Drawing.Point(572, 65);
         this.buttonXMSRC4BrowseKeyPath.Name = "buttonXMSRC4BrowseKeyPath";
         this.buttonXMSRC4BrowseKeyPath.Size = new System.Drawing.Size(24, 21);
         this.buttonXMSRC4BrowseKeyPath.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
         this.buttonXMSRC4BrowseKeyPath.TabIndex = 7;
         this.buttonXMSRC4BrowseKeyPath.Text = "...";
         this.buttonXMSRC4BrowseKeyPath.Click += new System.EventHandler(this.buttonXMSRC4BrowseKeyPath_Click);
         // 
         // checkBoxX11
         // 
         this.checkBoxX11.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
         this.checkBoxX11.BackgroundStyle.Class = "";
         this.checkBoxX11.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
         this.checkBoxX11.Dock = System.Windows.Forms.DockStyle.Fill;
         this.checkBoxX11.Location = new System.Drawing.Point(3, 65);
         this.checkBoxX11.Name = "checkBoxX11";
         this.checkBoxX11.Size = new System.Drawing.Size(19, 21);
         this.checkBoxX11.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
         this.checkBoxX11.TabIndex = 4;
         this.checkBoxX11.Tag = "MultiEdit:VncMSRC4KeyPath";
         this.checkBoxX11.Visible = false;
         // 
         // checkBoxX10
         // 
         this.checkBoxX10.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
         this.checkBoxX10.BackgroundStyle.Class = "";
         this.checkBoxX10.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
         this.checkBoxX10.Dock = System.Windows.Forms.DockStyle.Fill;
         this.checkBoxX10.Location = new System.Drawing.Point(3, 235);
         this.checkBoxX10.Name = "checkBoxX10";
         this.checkBoxX10.Size = new System.Drawing.Size(19, 21);
         this.checkBoxX10.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
         this.checkBoxX10.TabIndex = 20;
         this.checkBoxX10.Tag = "MultiEdit:VncColorDepth";
         this.checkBoxX10.Visible = false;
         // 
         // checkBoxX9
         // 
         this.checkBoxX9.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
         this.checkBoxX9.BackgroundStyle.Class = "";
         this.checkBoxX9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
         this.checkBoxX9.Dock = System.Windows.Forms.DockStyle.Fill;
         this.checkBoxX9.Location = new System.Drawing.Point(3, 324);
         this.checkBoxX9.Name = "checkBoxX9";
         this.checkBoxX9.Size = new System.Drawing.Size(19, 26);
         this.checkBoxX9.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
         this.checkBoxX9.TabIndex = 26;
         this.checkBoxX9.Tag = "MultiEdit:VncValueCustomCompression";
         this.checkBoxX9.Visible = false;
         // 
         // checkBoxX8
         // 
         this.checkBoxX8.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
         this.checkBoxX8.BackgroundStyle.Class = "";
         this.checkBoxX8.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
         this.checkBoxX8.Dock = System.Windows.Forms.DockStyle.Fill;
         this.checkBoxX8.Location = new System.Drawing.Point(3, 383);
         this.checkBoxX8.Name = "checkBoxX8";
         this.checkBoxX8.Size = new System.Drawing.Size(19, 26);
         this.checkBoxX8.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
         this.checkBoxX8.TabIndex = 32;
         this.checkBoxX8.Tag = "MultiEdit:VncValueJpegQuality";
         this.checkBoxX8.Visible = false;
         // 
         // checkBoxX7
         // 
         this.checkBoxX7.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
         this.checkBoxX7.BackgroundStyle.Class = "";
         this.checkBoxX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
         this.checkBoxX7.Dock = System.Windows.Forms.DockStyle.Fill;
         this.checkBoxX7.Location = new System.Drawing.Point(3, 356);
         this.checkBoxX7.Name = "checkBoxX7";
         this.checkBoxX7.Size = new System.Drawing.Size(19, 21);
         this.checkBoxX7.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
         this.checkBoxX7.TabIndex = 30;
         this.checkBoxX7.Tag = "MultiEdit:VncJpegQuality";
         this.checkBoxX7.Visible = false;
         // 
         // checkBoxX6
         // 
         this.checkBoxX6.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
         this.checkBoxX6.BackgroundStyle.Class = "";
         this.checkBoxX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
         this.checkBoxX6.Dock = System.Windows.Forms.DockStyle.Fill;
         this.checkBoxX6.Location = new System.Drawing.Point(3, 297);
         this.checkBoxX6.Name = "checkBoxX6";
         this.checkBoxX6.Size = new System.Drawing.Size(19, 21);
         this.checkBoxX6.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
         this.checkBoxX6.TabIndex = 24;
         this.checkBoxX6.Tag = "MultiEdit:VncCustomCompression";
         this.checkBoxX6.Visible = false;
         // 
         // checkBoxX5
         // 
         this.checkBoxX5.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
         this.checkBoxX5.BackgroundStyle.Class = "";
         this.checkBoxX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
         this.checkBoxX5.Dock = System.Windows.Forms.DockStyle.Fill;
         this.checkBoxX5.Location = new System.Drawing.Point(3, 181);
         this.checkBoxX5.Name = "checkBoxX5";
         this.checkBoxX5.Size = new System.Drawing.Size(19, 21);
         this.checkBoxX5.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
         this.checkBoxX5.TabIndex = 16;
         this.checkBoxX5.Tag = "MultiEdit:VncViewOnly";
         this.checkBoxX5.Visible = false;
         // 
         // checkBoxX3
         // 
         this.checkBoxX3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
         this.checkBoxX3.BackgroundStyle.Class = "";
         this.checkBoxX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
         this.checkBoxX3.Dock = System.Windows.Forms.DockStyle.Fill;
         this.checkBoxX3.Location = new System.Drawing.Point(3, 92);
         this.checkBoxX3.Name = "checkBoxX3";
         this.checkBoxX3.Size = new System.Drawing.Size(19, 21);
         this.checkBoxX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
         this.checkBoxX3.TabIndex = 8;
         this.checkBoxX3.Tag = "MultiEdit:VncSecureVNCKeyPath";
         this.checkBoxX3.Visible = false;
         // 
         // checkBoxX2
         // 
         this.checkBoxX2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
         this.checkBoxX2.BackgroundStyle.Class = "";
         this.checkBoxX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
         this.checkBoxX2.Dock = System.Windows.Forms.DockStyle.Fill;
         this.checkBoxX2.Location = new System.Drawing.Point(3, 154);
         this.checkBoxX2.Name = "checkBoxX2";
         this.checkBoxX2.Size = new System.Drawing.Size(19, 21);
         this.checkBoxX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
         this.checkBoxX2.TabIndex = 13;
         this.checkBoxX2.Tag = "MultiEdit:VncAutoSizeMode";
         this.checkBoxX2.Visible = false;
         // 
         // checkBoxX1
         // 
         this.checkBoxX1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
         this.checkBoxX1.BackgroundStyle.Class = "";
         this.checkBoxX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
         this.checkBoxX1.Dock = System.Windows.Forms.DockStyle.Fill;
         this.checkBoxX1.Location = new System.Drawing.Point(3, 38);
         this.checkBoxX1.Name = "checkBoxX1";
         this.checkBoxX1.Size = new System.Drawing.Size(19, 21);
         this.checkBoxX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
         this.checkBoxX1.TabIndex = 1;
         this.checkBoxX1.Tag = "MultiEdit:VncDSMPlugin";
         this.checkBoxX1.Visible = false;
         // 
         // checkBoxX4
         // 
         this.checkBoxX4.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
         this.checkBoxX4.BackgroundStyle.Class = "";
         this.checkBoxX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
         this.checkBoxX4.Dock = System.Windows.Forms.DockStyle.Fill;
         this.checkBoxX4.Location = new System.Drawing.Point(3, 208);
         this.checkBoxX4.Name = "checkBoxX4";
         this.checkBoxX4.Size = new System.Drawing.Size(19, 21);
         this.checkBoxX4.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
         this.checkBoxX4.TabIndex = 18;
         this.checkBoxX4.Tag = "MultiEdit:Vnc8bitColorMode";
         this.checkBoxX4.Visible = false;
         // 
         // labelXAppearance
         // 
         this.labelXAppearance.BackgroundStyle.Class = "";
         this.labelXAppearance.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
         this.tableLayoutPanel1.SetColumnSpan(this.labelXAppearance, 6);
         this.labelXAppearance.Dock = System.Windows.Forms.DockStyle.Fill;
         this.labelXAppearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
         this.labelXAppearance.Location = new System.Drawing.Point(3, 119);
         this.labelXAppearance.Name = "labelXAppearance";
         this.labelXAppearance.Size = new System.Drawing.Size(593, 29);
         this.labelXAppearance.TabIndex = 12;
         this.labelXAppearance.Text = "Appearance";
         // 
         // labelXCompressionAndQuality
         // 
         this.labelXCompressionAndQuality.BackgroundStyle.Class = "";
         this.labelXCompressionAndQuality.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
         this.tableLayoutPanel1.SetColumnSpan(this.labelXCompressionAndQuality, 6);
         this.labelXCompressionAndQuality.Dock = System.Windows.Forms.DockStyle.Fill;
         this.labelXCompressionAndQuality.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
         this.labelXCompressionAndQuality.Location = new System.Drawing.Point(3, 262);
         this.labelXCompressionAndQuality.Name = "labelXCompressionAndQuality";
         this.labelXCompressionAndQuality.Size = new System.Drawing.Size(593, 29);
         this.labelXCompressionAndQuality.TabIndex = 23;
         this.labelXCompressionAndQuality.Text = "Compression && Quality";
         // 
         // checkBoxCustomCompression
         // 
         this.checkBoxCustomCompression.AutoSize = true;
         this.tableLayoutPanel1.SetColumnSpan(this.checkBoxCustomCompression, 5);
         this.checkBoxCustomCompression.Dock = System.Windows.Forms.DockStyle.Fill;
         this.checkBoxCustomCompression.Location = new System.Drawing.Point(28, 297);
         this.checkBoxCustomCompression.Name = "checkBoxCustomCompression";
         this.checkBoxCustomCompression.Size = new System.Drawing.Size(568, 21);
         this.checkBoxCustomCompression.TabIndex = 25;
         this.checkBoxCustomCompression.Text = "Custom compression:";
         this.checkBoxCustomCompression.UseVisualStyleBackColor = true;
         this.checkBoxCustomCompression.CheckedChanged += new System.EventHandler(this.checkBoxCustomCompression_CheckedChanged);
         // 
         // labelCustomCompressionMin
         // 
         this.labelCustomCompressionMin.AutoSize = true;
         this.labelCustomCompressionMin.Dock = System.Windows.Forms.DockStyle.Fill;
         this.labelCustomCompressionMin.Location = new System.Drawing.Point(48, 321);
         this.labelCustomCompressionMin.Name = "labelCustomCompressionMin";
         this.labelCustomCompressionMin.Size = new System.Drawing.Size(14, 32);
         this.labelCustomCompressionMin.TabIndex = 27;
         this.labelCustomCompressionMin.Text = "1";
         this.labelCustomCompressionMin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
         // 
         // labelAutoSizeMode
         // 
         this.labelAutoSizeMode.AutoSize = true;
         this.tableLayoutPanel1.SetColumnSpan(this.labelAutoSizeMode, 3);
         this.labelAutoSizeMode.Dock = System.Windows.Forms.DockStyle.Fill;
         this.labelAutoSizeMode.Location = new System.Drawing.Point(28, 151);
         this.labelAutoSizeMode.Name = "labelAutoSizeMode";
         this.labelAutoSizeMode.Size = new System.Drawing.Size(144, 27);
         this.labelAutoSizeMode.TabIndex = 14;
         this.labelAutoSizeMode.Text = "Auto Si&ze Mode:";
         this.labelAutoSizeMode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
         // 
         // checkBoxViewOnly
         // 
         this.checkBoxViewOnly.AutoSize = true;
         this.tableLayoutPanel1.SetColumnSpan(this.checkBoxViewOnly, 5);
         this.checkBoxViewOnly.Dock = System.Windows.Forms.DockStyle.Fill;
         this.checkBoxViewOnly.Location = new System.Drawing.Point(28, 181);
         this.checkBoxViewOnly.Name = "checkBoxViewOnly";
         this.checkBoxViewOnly.Size = new System.Drawing.Size(568, 21);
         this.checkBoxViewOnly.TabIndex = 17;
         this.checkBoxViewOnly.Text = "View only";
         this.checkBoxViewOnly.UseVisualStyleBackColor = true;
         // 
         // checkBox8BitColorMode
         // 
         this.checkBox8BitColorMode.AutoSize = true;
         this.tableLayoutPanel1.SetColumnSpan(this.checkBox8BitColorMode, 5);
         this.checkBox8BitColorMode.Dock = System.Windows.Forms.DockStyle.Fill;
         this.checkBox8BitColorMode.Location = new System.Drawing.Point(28, 208);
         this.checkBox8BitColorMode.Name = "checkBox8BitColorMode";
         this.checkBox8BitColorMode.Size = new System.Drawing.Size(568, 21);
         this.checkBox8BitColorMode.TabIndex = 19;
         this.checkBox8BitColorMode.Text = "8-bit color mode";
         this.checkBox8BitColorMode.UseVisualStyleBackColor = true;
         // 
         // labelCustomCompressionMax
         // 
         this.labelCustomCompressionMax.AutoSize = true;
         this.labelCustomCompressionMax.Dock = System.Windows.Forms.DockStyle.Fill;
         this.labelCustomCompressionMax.Location = new System.Drawing.Point(572, 321);
         this.labelCustomCompressionMax.Name = "labelCustomCompressionMax";
         this.labelCustomCompressionMax.Size = new System.Drawing.Size(24, 32);
         this.labelCustomCompressionMax.TabIndex = 29;
         this.labelCustomCompressionMax.Text = "9";
         this.labelCustomCompressionMax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
         // 
         // checkBoxJpegQuality
         // 
         this.checkBoxJpegQuality.AutoSize = true;
         this.tableLayoutPanel1.SetColumnSpan(this.checkBoxJpegQuality, 5);
         this.checkBoxJpegQuality.Dock = System.Windows.Forms.DockStyle.Fill;
         this.checkBoxJpegQuality.Location = new System.Drawing.Point(28, 356);
         this.checkBoxJpegQuality.Name = "checkBoxJpegQuality";
         this.checkBoxJpegQuality.Size = new System.Drawing.Size(568, 21);
         this.checkBoxJpegQuality.TabIndex = 31;
         this.checkBoxJpegQuality.Text = "JPEG quality:";
         this.checkBoxJpegQuality.UseVisualStyleBackColor = true;
         this.checkBoxJpegQuality.CheckedChanged += new System.EventHandler(this.checkBoxJpegQuality_CheckedChanged);
         // 
         // labelJpegCompressionMin
         // 
         this.labelJpegCompressionMin.AutoSize = true;
         this.labelJpegCompressionMin.Dock = System.Windows.Forms.DockStyle.Fill;
         this.labelJpegCompressionMin.Location = new System.Drawing.Point(48, 380);
         this.labelJpegCompressionMin.Name = "labelJpegCompressionMin";
         this.labelJpegCompressionMin.Size = new System.Drawing.Size(14, 32);
         this.labelJpegCompressionMin.TabIndex = 33;
         this.labelJpegCompressionMin.Text = "0";
         this.labelJpegCompressionMin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
         // 
         // labelJpegCompressionMax
         // 
         this.labelJpegCompressionMax.AutoSize = true;
         this.labelJpegCompressionMax.Dock = System.Windows.Forms.DockStyle.Fill;
         this.labelJpegCompressionMax.Location = new System.Drawing.Point(572, 380);
         this.labelJpegCompressionMax.Name = "labelJpegCompressionMax";
         this.labelJpegCompressionMax.Size = new System.Drawing.Size(24, 32);
         this.labelJpegCompressionMax.TabIndex = 35;
         this.labelJpegCompressionMax.Text = "9";
         this.labelJpegCompressionMax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
         // 
         // labelXEncryption
         // 
         this.labelXEncryption.BackgroundStyle.Class = "";
         this.labelXEncryption.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
         this.tableLayoutPanel1.SetColumnSpan(this.labelXEncryption, 5);
         this.labelXEncryption.Dock = System.Windows.Forms.DockStyle.Fill;
         this.labelXEncryption.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
         this.labelXEncryption.Location = new System.Drawing.Point(3, 3);
         this.labelXEncryption.Name = "labelXEncryption";
         this.labelXEncryption.Size = new System.Drawing.Size(563, 29);
         this.labelXEncryption.TabIndex = 0;
         this.labelXEncryption.Text = "UltraVNC DSM Plugin";
         // 
         // labelSecureVNCKeyPath
         // 
         this.labelSecureVNCKeyPath.AutoSize = true;
         this.tableLayoutPanel1.SetColumnSpan(this.labelSecureVNCKeyPath, 3);
         this.labelSecureVNCKeyPath.Dock = System.Windows.Forms.DockStyle.Fill;
         this.labelSecureVNCKeyPath.Location = new System.Drawing.Point(28, 89);
         this.labelSecureVNCKeyPath.Name = "labelSecureVNCKeyPath";
         this.labelSecureVNCKeyPath.Size = new System.Drawing.Size(144, 27);
         this.labelSecureVNCKeyPath.TabIndex = 9;
         this.labelSecureVNCKeyPath.Text = "SecureVNC client key path";
         this.labelSecureVNCKeyPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
         // 
         // textBoxSecureVNCKeyPath
         // 
         this.textBoxSecureVNCKeyPath.Dock = System.Windows.Forms.DockStyle.Fill;
         this.textBoxSecureVNCKeyPath.Location = new System.Drawing.Point(178, 92);
         this.textBoxSecureVNCKeyPath.Name = "textBoxSecureVNCKeyPath";
         this.textBoxSecureVNCKeyPath.Size = new System.Drawing.Size(388, 20);
         this.textBoxSecureVNCKeyPath.TabIndex = 10;
         // 
         // buttonXSecureVNCBrowseKeyPath
         // 
         this.buttonXSecureVNCBrowseKeyPath.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
         this.buttonXSecureVNCBrowseKeyPath.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground;
         this.buttonXSecureVNCBrowseKeyPath.Dock = System.Windows.Forms.DockStyle.Fill;
         this.buttonXSecureVNCBrowseKeyPath.Location = new System.Drawing.Point(572, 92);
         this.buttonXSecureVNCBrowseKeyPath.Name = "buttonXSecureVNCBrowseKeyPath";
         this.buttonXSecureVNCBrowseKeyPath.Size = new System.Drawing.Size(24, 21);
         this.buttonXSecureVNCBrowseKeyPath.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
         this.buttonXSecureVNCBrowseKeyPath.TabIndex = 11;
         this.buttonXSecureVNCBrowseKeyPath.Text = "...";
         this.buttonXSecureVNCBrowseKeyPath.Click += new System.EventHandler(this.buttonXSecureVNCBrowseKeyPath_Click);
         // 
         // comboBoxExAutoSizeMode
         // 
         this.tableLayoutPanel1.SetColumnSpan(this.comboBoxExAutoSizeMode, 2);
         this.comboBoxExAutoSizeMode.DisplayMember = "Text";
         this.comboBoxExAutoSizeMode.Dock = System.Windows.Forms.DockStyle.Fill;
         this.comboBoxExAutoSizeMode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
         this.comboBoxExAutoSizeMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
         this.comboBoxExAutoSizeMode.FormattingEnabled = true;
         this.comboBoxExAutoSizeMode.ItemHeight = 14;
         this.comboBoxExAutoSizeMode.Location = new System.Drawing.Point(178, 154);
         this.comboBoxExAutoSizeMode.Name = "comboBoxExAutoSizeMode";
         this.comboBoxExAutoSizeMode.Size = new System.Drawing.Size(418, 20);
         this.comboBoxExAutoSizeMode.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
         this.comboBoxExAutoSizeMode.TabIndex = 15;
         // 
         // sliderJpegCompression
         // 
         this.sliderJpegCompression.BackgroundStyle.Class = "";
         this.sliderJpegCompression.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
         this.tableLayoutPanel1.SetColumnSpan(this.sliderJpegCompression, 2);
         this.sliderJpegCompression.Dock = System.Windows.Forms.DockStyle.Fill;
         this.sliderJpegCompression.LabelVisible = false;
         this.sliderJpegCompression.LabelWidth = 1;
         this.sliderJpegCompression.Location = new System.Drawing.Point(68, 383);
         this.sliderJpegCompression.Maximum = 9;
         this.sliderJpegCompression.Name = "sliderJpegCompression";
         this.sliderJpegCompression.Size = new System.Drawing.Size(498, 26);
         this.sliderJpegCompression.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
         this.sliderJpegCompression.TabIndex = 34;
         this.sliderJpegCompression.Value = 0;
         // 
         // sliderCustomCompression
         // 
         this.sliderCustomCompression.BackgroundStyle.Class = "";
         this.sliderCustomCompression.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
         this.tableLayoutPanel1.SetColumnSpan(this.sliderCustomCompression, 2);
         this.sliderCustomCompression.Dock = System.Windows.Forms.DockStyle.Fill;
         this.sliderCustomCompression.LabelVisible = false;
         this.sliderCustomCompression.LabelWidth = 1;
         this.sliderCustomCompression.Location = new System.Drawing.Point(68, 324);
         this.sliderCustomCompression.Maximum = 9;
         this.sliderCustomCompression.Minimum = 1;
         this.sliderCustomCompression.Name = "sliderCustomCompression";
         this.sliderCustomCompression.Size = new System.Drawing.Size(498, 26);
         this.sliderCustomCompression.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
         this.sliderCustomCompression.TabIndex = 28;
         this.sliderCustomCompression.Value = 1;
         // 
         // labelColorDepth
         // 
         this.labelColorDepth.AutoSize = true;
         this.tableLayoutPanel1.SetColumnSpan(this.labelColorDepth, 3);
         this.labelColorDepth.Dock = System.Windows.Forms.DockStyle.Fill;
         this.labelColorDepth.Location = new System.Drawing.Point(28, 232);
         this.labelColorDepth.Name = "labelColorDepth";
         this.labelColorDepth.Size = new System.Drawing.Size(144, 27);
         this.labelColorDepth.TabIndex = 21;
         this.labelColorDepth.Text = "Color Depth";
         this.labelColorDepth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
         // 
         // comboBoxExColorDepth
         // 
         this.tableLayoutPanel1.SetColumnSpan(this.comboBoxExColorDepth, 2);
         this.comboBoxExColorDepth.DisplayMember = "Text";
         this.comboBoxExColorDepth.Dock = System.Windows.Forms.DockStyle.Fill;
         this.comboBoxExColorDepth.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
         this.comboBoxExColorDepth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
         this.comboBoxExColorDepth.FormattingEnabled = true;
         this.comboBoxExColorDepth.ItemHeight = 14;
         this.comboBoxExColorDepth.Location = new System.Drawing.Point(178, 235);
         this.comboBoxExColorDepth.Name = "comboBoxExColorDepth";
         this.comboBoxExColorDepth.Size = new System.Drawing.Size(418, 20);
         this.comboBoxExColorDepth.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
         this.comboBoxExColorDepth.TabIndex = 22;
         // 
         // labelMSRC4KeyPath
         // 
         this.labelMSRC4KeyPath.AutoSize = true;
         this.tableLayoutPanel1.SetColumnSpan(this.labelMSRC4KeyPath, 3);
         this.labelMSRC4KeyPath.Dock = System.Windows.Forms.DockStyle.Fill;
         this.labelMSRC4KeyPath.Location = new System.Drawing.Point(28, 62);
         this.labelMSRC4KeyPath.Name = "labelMSRC4KeyPath";
         this.labelMSRC4KeyPath.Size = new System.Drawing.Size(144, 27);
         this.labelMSRC4KeyPath.TabIndex = 5;
         this.labelMSRC4KeyPath.Text = "MSRC4_v1.2 key path";
         this.labelMSRC4KeyPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
         // 
         // labelDSMPlugin
         // 
         this.labelDSMPlugin.AutoSize = true;
         this.tableLayoutPanel1.SetColumnSpan(this.labelDSMPlugin, 3);
         this.labelDSMPlugin.Dock = System.Windows.Forms.DockStyle.Fill;
         this.labelDSMPlugin.Location = new System.Drawing.Point(28, 35);
         this.labelDSMPlugin.Name = "labelDSMPlugin";
         this.labelDSMPlugin.Size = new System.Drawing.Size(144, 27);
         this.labelDSMPlugin.TabIndex = 2;
         this.labelDSMPlugin.Text = "DSM Plugin";
         this.labelDSMPlugin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
         // 
         // textBoxMSRC4KeyPath
         // 
         this.textBoxMSRC4KeyPath.Dock = System.Windows.Forms.DockStyle.Fill;
         this.textBoxMSRC4KeyPath.Location = new System.Drawing.Point(178, 65);
         this.textBoxMSRC4KeyPath.Name = "textBoxMSRC4KeyPath";
         this.textBoxMSRC4KeyPath.Size = new System.Drawing.Size(388, 20);
         this.textBoxMSRC4KeyPath.TabIndex = 6;
         // 
         // ExperiencePropertiesControl
         // 
         this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
         this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
         this.Controls.Add(this.tableLayoutPanel1);
         this.Name = "ExperiencePropertiesControl";
         this.Size = new System.Drawing.Size(599, 449);
         this.tableLayoutPanel1.ResumeLayout(false);
         this.tableLayoutPanel1.PerformLayout();
         this.ResumeLayout(false);
      }

      #endregion

      private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
      private DevComponents.DotNetBar.LabelX labelXAppearance;
      private DevComponents.DotNetBar.LabelX labelXCompressionAndQuality;
      private System.Windows.Forms.CheckBox checkBoxCustomCompression;
      private System.Windows.Forms.Label labelCustomCompressionMin;
      private System.Windows.Forms.Label labelAutoSizeMode;
      private System.Windows.Forms.CheckBox checkBoxViewOnly;
      private System.Windows.Forms.CheckBox checkBox8BitColorMode;
      private System.Windows.Forms.Label labelCustomCompressionMax;
      private System.Windows.Forms.CheckBox checkBoxJpegQuality;
      private System.Windows.Forms.Label labelJpegCompressionMin;
      private System.Windows.Forms.Label labelJpegCompressionMax;
      private DevComponents.DotNetBar.LabelX labelXEncryption;
      private System.Windows.Forms.Label labelSecureVNCKeyPath;
      private System.Windows.Forms.TextBox textBoxSecureVNCKeyPath;
      private DevComponents.DotNetBar.ButtonX buttonXSecureVNCBrowseKeyPath;
      private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExAutoSizeMode;
      private DevComponents.DotNetBar.Controls.Slider sliderJpegCompression;
      private DevComponents.DotNetBar.Controls.Slider sliderCustomCompression;
      private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX9;
      private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX8;
      private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX7;
      private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX6;
      private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX5;
      private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX3;
      private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX2;
      private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX1;
      private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX4;
      private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX10;
      private System.Windows.Forms.Label labelColorDepth;
      private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExColorDepth;
      private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExDSMPlugin;
      private DevComponents.DotNetBar.ButtonX buttonXMSRC4BrowseKeyPath;
      private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX11;
      private System.Windows.Forms.Label labelMSRC4KeyPath;
      private System.Windows.Forms.Label labelDSMPlugin;
      private System.Windows.Forms.TextBox textBoxMSRC4KeyPath;
   }
}
