namespace PlugInSync.Controls
{
    partial class CsvSync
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
            this.buttonXCommandLine = new DevComponents.DotNetBar.ButtonX();
            this.checkBoxX2 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX1 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX4 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.labelXOptions = new DevComponents.DotNetBar.LabelX();
            this.labelXSource = new DevComponents.DotNetBar.LabelX();
            this.labelFilename = new System.Windows.Forms.Label();
            this.labelCompareField = new System.Windows.Forms.Label();
            this.buttonXSync = new DevComponents.DotNetBar.ButtonX();
            this.textBoxFileName = new System.Windows.Forms.TextBox();
            this.comboBoxExCompare = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.buttonXBrowse = new DevComponents.DotNetBar.ButtonX();
            this.labelDeleteObjects = new System.Windows.Forms.Label();
            this.comboBoxExDeleteObjects = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            this.tableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.AutoScroll = true;
            this.tableLayoutPanel1.ColumnCount = 6;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLayoutPanel1.Controls.Add(this.buttonXCommandLine, 3, 5);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX2, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX1, 0, 4);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX4, 0, 3);
            this.tableLayoutPanel1.Controls.Add(this.labelXOptions, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.labelXSource, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.labelFilename, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.labelCompareField, 1, 3);
            this.tableLayoutPanel1.Controls.Add(this.buttonXSync, 2, 5);
            this.tableLayoutPanel1.Controls.Add(this.textBoxFileName, 2, 1);
            this.tableLayoutPanel1.Controls.Add(this.comboBoxExCompare, 2, 3);
            this.tableLayoutPanel1.Controls.Add(this.buttonXBrowse, 4, 1);
            this.tableLayoutPanel1.Controls.Add(this.labelDeleteObjects, 1, 4);
            this.tableLayoutPanel1.Controls.Add(this.comboBoxExDeleteObjects, 2, 4);
            this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 7;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel1.Size = new System.Drawing.Size(583, 431);
            this.tableLayoutPanel1.TabIndex = 0;
            // 
            // buttonXCommandLine
            // 
            this.buttonXCommandLine.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXCommandLine.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.tableLayoutPanel1.SetColumnSpan(this.buttonXCommandLine, 2);
            this.buttonXCommandLine.Dock = System.Windows.Forms.DockStyle.Right;
            this.buttonXCommandLine.Location = new System.Drawing.Point(460, 154);
            this.buttonXCommandLine.Name = "buttonXCommandLine";
            this.buttonXCommandLine.Size = new System.Drawing.Size(120, 21);
            this.buttonXCommandLine.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.buttonXCommandLine.TabIndex = 21;
            this.buttonXCommandLine.Text = "Command line";
            this.buttonXCommandLine.Click += new System.EventHandler(this.buttonXCommandLine_Click);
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
            this.checkBoxX2.Location = new System.Drawing.Point(3, 38);
            this.checkBoxX2.Name = "checkBoxX2";
            this.checkBoxX2.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX2.TabIndex = 1;
            this.checkBoxX2.Tag = "MultiEdit:";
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
            this.checkBoxX1.Location = new System.Drawing.Point(3, 127);
            this.checkBoxX1.Name = "checkBoxX1";
            this.checkBoxX1.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX1.TabIndex = 9;
            this.checkBoxX1.Tag = "MultiEdit:";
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
            this.checkBoxX4.Location = new System.Drawing.Point(3, 100);
            this.checkBoxX4.Name = "checkBoxX4";
            this.checkBoxX4.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX4.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX4.TabIndex = 6;
            this.checkBoxX4.Tag = "MultiEdit:";
            this.checkBoxX4.Visible = false;
            // 
            // labelXOptions
            // 
            // 
            // 
            // 
            this.labelXOptions.BackgroundStyle.Class = "";
            this.labelXOptions.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.tableLayoutPanel1.SetColumnSpan(this.labelXOptions, 3);
            this.labelXOptions.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelXOptions.Font = new System.Drawing.Font("Tahoma", 9.75F);
            this.labelXOptions.Location = new System.Drawing.Point(3, 65);
            this.labelXOptions.Name = "labelXOptions";
            this.labelXOptions.Size = new System.Drawing.Size(343, 29);
            this.labelXOptions.TabIndex = 5;
            this.labelXOptions.Text = "Options";
            // 
            // labelXSource
            // 
            // 
            // 
            // 
            this.labelXSource.BackgroundStyle.Class = "";
            this.labelXSource.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.tableLayoutPanel1.SetColumnSpan(this.labelXSource, 3);
            this.labelXSource.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelXSource.Font = new System.Drawing.Font("Tahoma", 9.75F);
            this.labelXSource.Location = new System.Drawing.Point(3, 3);
            this.labelXSource.Name = "labelXSource";
            this.labelXSource.Size = new System.Drawing.Size(343, 29);
            this.labelXSource.TabIndex = 0;
            this.labelXSource.Text = "Source";
            // 
            // labelFilename
            // 
            this.labelFilename.AutoSize = true;
            this.labelFilename.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelFilename.Location = new System.Drawing.Point(28, 35);
            this.labelFilename.Name = "labelFilename";
            this.labelFilename.Size = new System.Drawing.Size(114, 27);
            this.labelFilename.TabIndex = 2;
            this.labelFilename.Text = "File name:";
            this.labelFilename.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // labelCompareField
            // 
            this.labelCompareField.AutoSize = true;
            this.labelCompareField.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelCompareField.Location = new System.Drawing.Point(28, 97);
            this.labelCompareField.Name = "labelCompareField";
            this.labelCompareField.Size = new System.Drawing.Size(114, 27);
            this.labelCompareField.TabIndex = 7;
            this.labelCompareField.Text = "Compare Field";
            this.labelCompareField.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // buttonXSync
            // 
            this.buttonXSync.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXSync.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonXSync.Location = new System.Drawing.Point(148, 154);
            this.buttonXSync.Name = "buttonXSync";
            this.buttonXSync.Size = new System.Drawing.Size(120, 21);
            this.buttonXSync.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.buttonXSync.TabIndex = 12;
            this.buttonXSync.Text = "Sync";
            this.buttonXSync.Click += new System.EventHandler(this.buttonXSync_Click);
            // 
            // textBoxFileName
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.textBoxFileName, 2);
            this.textBoxFileName.Dock = System.Windows.Forms.DockStyle.Fill;
            this.textBoxFileName.Location = new System.Drawing.Point(148, 38);
            this.textBoxFileName.Name = "textBoxFileName";
            this.textBoxFileName.Size = new System.Drawing.Size(402, 20);
            this.textBoxFileName.TabIndex = 3;
            // 
            // comboBoxExCompare
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.comboBoxExCompare, 3);
            this.comboBoxExCompare.DisplayMember = "Text";
            this.comboBoxExCompare.Dock = System.Windows.Forms.DockStyle.Fill;
            this.comboBoxExCompare.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.comboBoxExCompare.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxExCompare.FormattingEnabled = true;
            this.comboBoxExCompare.ItemHeight = 16;
            this.comboBoxExCompare.Location = new System.Drawing.Point(148, 100);
            this.comboBoxExCompare.Name = "comboBoxExCompare";
            this.comboBoxExCompare.Size = new System.Drawing.Size(432, 22);
            this.comboBoxExCompare.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.comboBoxExCompare.TabIndex = 8;
            // 
            // buttonXBrowse
            // 
            this.buttonXBrowse.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXBrowse.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonXBrowse.Location = new System.Drawing.Point(556, 38);
            this.buttonXBrowse.Name = "buttonXBrowse";
            this.buttonXBrowse.Size = new System.Drawing.Size(24, 21);
            this.buttonXBrowse.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.buttonXBrowse.TabIndex = 4;
            this.buttonXBrowse.Text = "...";
            this.buttonXBrowse.Click += new System.EventHandler(this.buttonXBrowse_Click);
            // 
            // labelDeleteObjects
            // 
            this.labelDeleteObjects.AutoSize = true;
            this.labelDeleteObjects.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelDeleteObjects.Location = new System.Drawing.Point(28, 124);
            this.labelDeleteObjects.Name = "labelDeleteObjects";
            this.labelDeleteObjects.Size = new System.Drawing.Size(114, 27);
            this.labelDeleteObjects.TabIndex = 10;
            this.labelDeleteObjects.Text = "Delete objects";
            this.labelDeleteObjects.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // comboBoxExDeleteObjects
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.comboBoxExDeleteObjects, 3);
            this.comboBoxExDeleteObjects.DisplayMember = "Text";
            this.comboBoxExDeleteObjects.Dock = System.Windows.Forms.DockStyle.Fill;
            this.comboBoxExDeleteObjects.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.comboBoxExDeleteObjects.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxExDeleteObjects.FormattingEnabled = true;
            this.comboBoxExDeleteObjects.ItemHeight = 14;
            this.comboBoxExDeleteObjects.Location = new System.Drawing.Point(148, 127);
            this.comboBoxExDeleteObjects.Name = "comboBoxExDeleteObjects";
            this.comboBoxExDeleteObjects.Size = new System.Drawing.Size(432, 20);
            this.comboBoxExDeleteObjects.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.comboBoxExDeleteObjects.TabIndex = 11;
            // 
            // openFileDialog1
            // 
            this.openFileDialog1.RestoreDirectory = true;
            // 
            // CsvSync
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tableLayoutPanel1);
            this.Name = "CsvSync";
            this.Size = new System.Drawing.Size(583, 431);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private DevComponents.DotNetBar.LabelX labelXOptions;
        private DevComponents.DotNetBar.LabelX labelXSource;
        private System.Windows.Forms.Label labelFilename;
        private System.Windows.Forms.Label labelCompareField;
        private DevComponents.DotNetBar.ButtonX buttonXSync;
        private System.Windows.Forms.TextBox textBoxFileName;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExCompare;
        private DevComponents.DotNetBar.ButtonX buttonXBrowse;
        private System.Windows.Forms.Label labelDeleteObjects;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExDeleteObjects;
        private System.Windows.Forms.OpenFileDialog openFileDialog1;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX2;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX1;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX4;
        private DevComponents.DotNetBar.ButtonX buttonXCommandLine;
    }
}
