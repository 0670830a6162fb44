namespace PlugInExtApp.Controls
{
	partial class ExtAppPropertiesControl
	{
		private System.ComponentModel.IContainer components = null;

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Component Designer generated code

		private void InitializeComponent()
		{
			this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
			this.labelXOptions = new DevComponents.DotNetBar.LabelX();
			this.labelXGeneral = new DevComponents.DotNetBar.LabelX();
			this.labelFilename = new System.Windows.Forms.Label();
			this.labelWorkingDir = new System.Windows.Forms.Label();
			this.labelArguments = new System.Windows.Forms.Label();
			this.buttonXBrowseFilename = new DevComponents.DotNetBar.ButtonX();
			this.buttonXBrowseWorkingDir = new DevComponents.DotNetBar.ButtonX();
			this.textBoxFilename = new System.Windows.Forms.TextBox();
			this.textBoxWorkingDir = new System.Windows.Forms.TextBox();
			this.textBoxArguments = new System.Windows.Forms.TextBox();
			this.checkBoxWaitForExit = new System.Windows.Forms.CheckBox();
			this.checkBoxTryToIntegrate = new System.Windows.Forms.CheckBox();
			this.checkBoxStartAsShell = new System.Windows.Forms.CheckBox();
			this.labelWaitForExitMax = new System.Windows.Forms.Label();
			this.labelTryToIntegrateMin = new System.Windows.Forms.Label();
			this.labelTryToIntegrateMax = new System.Windows.Forms.Label();
			this.numericUpDownExit = new System.Windows.Forms.NumericUpDown();
			this.numericUpDownIntegrateMin = new System.Windows.Forms.NumericUpDown();
			this.numericUpDownIntegrateMax = new System.Windows.Forms.NumericUpDown();
			this.checkBoxX1 = new DevComponents.DotNetBar.Controls.CheckBoxX();
			this.checkBoxX2 = new DevComponents.DotNetBar.Controls.CheckBoxX();
			this.checkBoxX3 = new DevComponents.DotNetBar.Controls.CheckBoxX();
			this.checkBoxX4 = new DevComponents.DotNetBar.Controls.CheckBoxX();
			this.checkBoxX5 = new DevComponents.DotNetBar.Controls.CheckBoxX();
			this.checkBoxX6 = new DevComponents.DotNetBar.Controls.CheckBoxX();
			this.checkBoxX7 = new DevComponents.DotNetBar.Controls.CheckBoxX();
			this.checkBoxX8 = new DevComponents.DotNetBar.Controls.CheckBoxX();
			this.checkBoxX9 = new DevComponents.DotNetBar.Controls.CheckBoxX();
			this.tableLayoutPanel1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.numericUpDownExit)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numericUpDownIntegrateMin)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.numericUpDownIntegrateMax)).BeginInit();
			this.SuspendLayout();
			// 
			// tableLayoutPanel1
			// 
			this.tableLayoutPanel1.AutoScroll = true;
			this.tableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
			this.tableLayoutPanel1.ColumnCount = 4;
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25F));
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110F));
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50F));
			this.tableLayoutPanel1.Controls.Add(this.checkBoxX9, 0, 10);
			this.tableLayoutPanel1.Controls.Add(this.checkBoxX8, 0, 6);
			this.tableLayoutPanel1.Controls.Add(this.checkBoxX7, 0, 7);
			this.tableLayoutPanel1.Controls.Add(this.checkBoxX6, 0, 8);
			this.tableLayoutPanel1.Controls.Add(this.checkBoxX5, 0, 9);
			this.tableLayoutPanel1.Controls.Add(this.checkBoxX4, 0, 2);
			this.tableLayoutPanel1.Controls.Add(this.checkBoxX3, 0, 1);
			this.tableLayoutPanel1.Controls.Add(this.checkBoxX2, 0, 3);
			this.tableLayoutPanel1.Controls.Add(this.checkBoxX1, 0, 5);
			this.tableLayoutPanel1.Controls.Add(this.labelXOptions, 0, 4);
			this.tableLayoutPanel1.Controls.Add(this.labelXGeneral, 0, 0);
			this.tableLayoutPanel1.Controls.Add(this.labelFilename, 1, 1);
			this.tableLayoutPanel1.Controls.Add(this.labelWorkingDir, 1, 2);
			this.tableLayoutPanel1.Controls.Add(this.labelArguments, 1, 3);
			this.tableLayoutPanel1.Controls.Add(this.buttonXBrowseFilename, 3, 1);
			this.tableLayoutPanel1.Controls.Add(this.buttonXBrowseWorkingDir, 3, 2);
			this.tableLayoutPanel1.Controls.Add(this.textBoxFilename, 2, 1);
			this.tableLayoutPanel1.Controls.Add(this.textBoxWorkingDir, 2, 2);
			this.tableLayoutPanel1.Controls.Add(this.textBoxArguments, 2, 3);
			this.tableLayoutPanel1.Controls.Add(this.checkBoxWaitForExit, 1, 5);
			this.tableLayoutPanel1.Controls.Add(this.checkBoxTryToIntegrate, 1, 7);
			this.tableLayoutPanel1.Controls.Add(this.checkBoxStartAsShell, 1, 10);
			this.tableLayoutPanel1.Controls.Add(this.labelWaitForExitMax, 1, 6);
			this.tableLayoutPanel1.Controls.Add(this.labelTryToIntegrateMin, 1, 8);
			this.tableLayoutPanel1.Controls.Add(this.labelTryToIntegrateMax, 1, 9);
			this.tableLayoutPanel1.Controls.Add(this.numericUpDownExit, 2, 6);
			this.tableLayoutPanel1.Controls.Add(this.numericUpDownIntegrateMin, 2, 8);
			this.tableLayoutPanel1.Controls.Add(this.numericUpDownIntegrateMax, 2, 9);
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
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
			this.tableLayoutPanel1.Size = new System.Drawing.Size(642, 411);
			this.tableLayoutPanel1.TabIndex = 0;
			// 
			// labelXOptions
			// 
			this.labelXOptions.BackgroundStyle.Class = "";
			this.labelXOptions.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.tableLayoutPanel1.SetColumnSpan(this.labelXOptions, 3);
			this.labelXOptions.Dock = System.Windows.Forms.DockStyle.Fill;
			this.labelXOptions.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.labelXOptions.Location = new System.Drawing.Point(3, 119);
			this.labelXOptions.Name = "labelXOptions";
			this.labelXOptions.Size = new System.Drawing.Size(586, 21);
			this.labelXOptions.TabIndex = 12;
			this.labelXOptions.Text = "Options";
			// 
			// labelXGeneral
			// 
			this.labelXGeneral.BackgroundStyle.Class = "";
			this.labelXGeneral.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.tableLayoutPanel1.SetColumnSpan(this.labelXGeneral, 3);
			this.labelXGeneral.Dock = System.Windows.Forms.DockStyle.Fill;
			this.labelXGeneral.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.labelXGeneral.Location = new System.Drawing.Point(3, 3);
			this.labelXGeneral.Name = "labelXGeneral";
			this.labelXGeneral.Size = new System.Drawing.Size(586, 29);
			this.labelXGeneral.TabIndex = 0;
			this.labelXGeneral.Text = "General";
			// 
			// labelFilename
			// 
			this.labelFilename.AutoSize = true;
			this.labelFilename.Dock = System.Windows.Forms.DockStyle.Fill;
			this.labelFilename.Location = new System.Drawing.Point(28, 35);
			this.labelFilename.Name = "labelFilename";
			this.labelFilename.Size = new System.Drawing.Size(104, 27);
			this.labelFilename.TabIndex = 2;
			this.labelFilename.Text = "Filename";
			this.labelFilename.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// labelWorkingDir
			// 
			this.labelWorkingDir.AutoSize = true;
			this.labelWorkingDir.Dock = System.Windows.Forms.DockStyle.Fill;
			this.labelWorkingDir.Location = new System.Drawing.Point(28, 62);
			this.labelWorkingDir.Name = "labelWorkingDir";
			this.labelWorkingDir.Size = new System.Drawing.Size(104, 27);
			this.labelWorkingDir.TabIndex = 6;
			this.labelWorkingDir.Text = "Working Dir";
			this.labelWorkingDir.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// labelArguments
			// 
			this.labelArguments.AutoSize = true;
			this.labelArguments.Dock = System.Windows.Forms.DockStyle.Fill;
			this.labelArguments.Location = new System.Drawing.Point(28, 89);
			this.labelArguments.Name = "labelArguments";
			this.labelArguments.Size = new System.Drawing.Size(104, 27);
			this.labelArguments.TabIndex = 10;
			this.labelArguments.Text = "Arguments";
			this.labelArguments.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// buttonXBrowseFilename
			// 
			this.buttonXBrowseFilename.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
			this.buttonXBrowseFilename.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
			this.buttonXBrowseFilename.Location = new System.Drawing.Point(595, 38);
			this.buttonXBrowseFilename.Name = "buttonXBrowseFilename";
			this.buttonXBrowseFilename.Size = new System.Drawing.Size(44, 21);
			this.buttonXBrowseFilename.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.buttonXBrowseFilename.TabIndex = 4;
			this.buttonXBrowseFilename.Text = "...";
			// 
			// buttonXBrowseWorkingDir
			// 
			this.buttonXBrowseWorkingDir.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
			this.buttonXBrowseWorkingDir.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
			this.buttonXBrowseWorkingDir.Location = new System.Drawing.Point(595, 65);
			this.buttonXBrowseWorkingDir.Name = "buttonXBrowseWorkingDir";
			this.buttonXBrowseWorkingDir.Size = new System.Drawing.Size(44, 21);
			this.buttonXBrowseWorkingDir.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.buttonXBrowseWorkingDir.TabIndex = 8;
			this.buttonXBrowseWorkingDir.Text = "...";
			// 
			// textBoxFilename
			// 
			this.textBoxFilename.Dock = System.Windows.Forms.DockStyle.Fill;
			this.textBoxFilename.Location = new System.Drawing.Point(138, 38);
			this.textBoxFilename.Name = "textBoxFilename";
			this.textBoxFilename.Size = new System.Drawing.Size(451, 20);
			this.textBoxFilename.TabIndex = 3;
			// 
			// textBoxWorkingDir
			// 
			this.textBoxWorkingDir.Dock = System.Windows.Forms.DockStyle.Fill;
			this.textBoxWorkingDir.Location = new System.Drawing.Point(138, 65);
			this.textBoxWorkingDir.Name = "textBoxWorkingDir";
			this.textBoxWorkingDir.Size = new System.Drawing.Size(451, 20);
			this.textBoxWorkingDir.TabIndex = 7;
			// 
			// textBoxArguments
			// 
			this.textBoxArguments.Dock = System.Windows.Forms.DockStyle.Fill;
			this.textBoxArguments.Location = new System.Drawing.Point(138, 92);
			this.textBoxArguments.Name = "textBoxArguments";
			this.textBoxArguments.Size = new System.Drawing.Size(451, 20);
			this.textBoxArguments.TabIndex = 11;
			// 
			// checkBoxWaitForExit
			// 
			this.checkBoxWaitForExit.AutoSize = true;
			this.tableLayoutPanel1.SetColumnSpan(this.checkBoxWaitForExit, 3);
			this.checkBoxWaitForExit.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkBoxWaitForExit.Location = new System.Drawing.Point(28, 146);
			this.checkBoxWaitForExit.Name = "checkBoxWaitForExit";
			this.checkBoxWaitForExit.Size = new System.Drawing.Size(611, 21);
			this.checkBoxWaitForExit.TabIndex = 14;
			this.checkBoxWaitForExit.Text = "Wait for exit";
			this.checkBoxWaitForExit.UseVisualStyleBackColor = true;
			// 
			// checkBoxTryToIntegrate
			// 
			this.checkBoxTryToIntegrate.AutoSize = true;
			this.tableLayoutPanel1.SetColumnSpan(this.checkBoxTryToIntegrate, 3);
			this.checkBoxTryToIntegrate.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkBoxTryToIntegrate.Location = new System.Drawing.Point(28, 200);
			this.checkBoxTryToIntegrate.Name = "checkBoxTryToIntegrate";
			this.checkBoxTryToIntegrate.Size = new System.Drawing.Size(611, 21);
			this.checkBoxTryToIntegrate.TabIndex = 19;
			this.checkBoxTryToIntegrate.Text = "Try to integrate";
			this.checkBoxTryToIntegrate.UseVisualStyleBackColor = true;
			// 
			// checkBoxStartAsShell
			// 
			this.checkBoxStartAsShell.AutoSize = true;
			this.tableLayoutPanel1.SetColumnSpan(this.checkBoxStartAsShell, 3);
			this.checkBoxStartAsShell.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkBoxStartAsShell.Location = new System.Drawing.Point(28, 281);
			this.checkBoxStartAsShell.Name = "checkBoxStartAsShell";
			this.checkBoxStartAsShell.Size = new System.Drawing.Size(611, 21);
			this.checkBoxStartAsShell.TabIndex = 27;
			this.checkBoxStartAsShell.Text = "Start as shell process";
			this.checkBoxStartAsShell.UseVisualStyleBackColor = true;
			// 
			// labelWaitForExitMax
			// 
			this.labelWaitForExitMax.AutoSize = true;
			this.labelWaitForExitMax.Dock = System.Windows.Forms.DockStyle.Fill;
			this.labelWaitForExitMax.Location = new System.Drawing.Point(28, 170);
			this.labelWaitForExitMax.Name = "labelWaitForExitMax";
			this.labelWaitForExitMax.Padding = new System.Windows.Forms.Padding(18, 0, 0, 0);
			this.labelWaitForExitMax.Size = new System.Drawing.Size(104, 27);
			this.labelWaitForExitMax.TabIndex = 16;
			this.labelWaitForExitMax.Text = "Max";
			this.labelWaitForExitMax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// labelTryToIntegrateMin
			// 
			this.labelTryToIntegrateMin.AutoSize = true;
			this.labelTryToIntegrateMin.Dock = System.Windows.Forms.DockStyle.Fill;
			this.labelTryToIntegrateMin.Location = new System.Drawing.Point(28, 224);
			this.labelTryToIntegrateMin.Name = "labelTryToIntegrateMin";
			this.labelTryToIntegrateMin.Padding = new System.Windows.Forms.Padding(18, 0, 0, 0);
			this.labelTryToIntegrateMin.Size = new System.Drawing.Size(104, 27);
			this.labelTryToIntegrateMin.TabIndex = 21;
			this.labelTryToIntegrateMin.Text = "Min";
			this.labelTryToIntegrateMin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// labelTryToIntegrateMax
			// 
			this.labelTryToIntegrateMax.AutoSize = true;
			this.labelTryToIntegrateMax.Dock = System.Windows.Forms.DockStyle.Fill;
			this.labelTryToIntegrateMax.Location = new System.Drawing.Point(28, 251);
			this.labelTryToIntegrateMax.Name = "labelTryToIntegrateMax";
			this.labelTryToIntegrateMax.Padding = new System.Windows.Forms.Padding(18, 0, 0, 0);
			this.labelTryToIntegrateMax.Size = new System.Drawing.Size(104, 27);
			this.labelTryToIntegrateMax.TabIndex = 24;
			this.labelTryToIntegrateMax.Text = "Max";
			this.labelTryToIntegrateMax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// numericUpDownExit
			// 
			this.numericUpDownExit.Dock = System.Windows.Forms.DockStyle.Left;
			this.numericUpDownExit.Location = new System.Drawing.Point(138, 173);
			this.numericUpDownExit.Minimum = new decimal(new int[] { 1, 0, 0, 0 });
			this.numericUpDownExit.Name = "numericUpDownExit";
			this.numericUpDownExit.Size = new System.Drawing.Size(100, 20);
			this.numericUpDownExit.TabIndex = 17;
			this.numericUpDownExit.Value = new decimal(new int[] { 1, 0, 0, 0 });
			// 
			// numericUpDownIntegrateMin
			// 
			this.numericUpDownIntegrateMin.Dock = System.Windows.Forms.DockStyle.Left;
			this.numericUpDownIntegrateMin.Location = new System.Drawing.Point(138, 227);
			this.numericUpDownIntegrateMin.Name = "numericUpDownIntegrateMin";
			this.numericUpDownIntegrateMin.Size = new System.Drawing.Size(100, 20);
			this.numericUpDownIntegrateMin.TabIndex = 22;
			// 
			// numericUpDownIntegrateMax
			// 
			this.numericUpDownIntegrateMax.Dock = System.Windows.Forms.DockStyle.Left;
			this.numericUpDownIntegrateMax.Location = new System.Drawing.Point(138, 254);
			this.numericUpDownIntegrateMax.Minimum = new decimal(new int[] { 1, 0, 0, 0 });
			this.numericUpDownIntegrateMax.Name = "numericUpDownIntegrateMax";
			this.numericUpDownIntegrateMax.Size = new System.Drawing.Size(100, 20);
			this.numericUpDownIntegrateMax.TabIndex = 25;
			this.numericUpDownIntegrateMax.Value = new decimal(new int[] { 1, 0, 0, 0 });
			// 
			// checkBoxX1
			// 
			this.checkBoxX1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
			this.checkBoxX1.BackgroundStyle.Class = "";
			this.checkBoxX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.checkBoxX1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkBoxX1.Location = new System.Drawing.Point(3, 146);
			this.checkBoxX1.Name = "checkBoxX1";
			this.checkBoxX1.Size = new System.Drawing.Size(19, 21);
			this.checkBoxX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.checkBoxX1.TabIndex = 13;
			this.checkBoxX1.Tag = "MultiEdit:";
			this.checkBoxX1.Visible = false;
			// 
			// checkBoxX2
			// 
			this.checkBoxX2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
			this.checkBoxX2.BackgroundStyle.Class = "";
			this.checkBoxX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.checkBoxX2.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkBoxX2.Location = new System.Drawing.Point(3, 92);
			this.checkBoxX2.Name = "checkBoxX2";
			this.checkBoxX2.Size = new System.Drawing.Size(19, 21);
			this.checkBoxX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.checkBoxX2.TabIndex = 9;
			this.checkBoxX2.Tag = "MultiEdit:";
			this.checkBoxX2.Visible = false;
			// 
			// checkBoxX3
			// 
			this.checkBoxX3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
			this.checkBoxX3.BackgroundStyle.Class = "";
			this.checkBoxX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.checkBoxX3.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkBoxX3.Location = new System.Drawing.Point(3, 38);
			this.checkBoxX3.Name = "checkBoxX3";
			this.checkBoxX3.Size = new System.Drawing.Size(19, 21);
			this.checkBoxX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.checkBoxX3.TabIndex = 1;
			this.checkBoxX3.Tag = "MultiEdit:";
			this.checkBoxX3.Visible = false;
			// 
			// checkBoxX4
			// 
			this.checkBoxX4.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
			this.checkBoxX4.BackgroundStyle.Class = "";
			this.checkBoxX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.checkBoxX4.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkBoxX4.Location = new System.Drawing.Point(3, 65);
			this.checkBoxX4.Name = "checkBoxX4";
			this.checkBoxX4.Size = new System.Drawing.Size(19, 21);
			this.checkBoxX4.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.checkBoxX4.TabIndex = 5;
			this.checkBoxX4.Tag = "MultiEdit:";
			this.checkBoxX4.Visible = false;
			// 
			// checkBoxX5
			// 
			this.checkBoxX5.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
			this.checkBoxX5.BackgroundStyle.Class = "";
			this.checkBoxX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.checkBoxX5.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkBoxX5.Location = new System.Drawing.Point(3, 254);
			this.checkBoxX5.Name = "checkBoxX5";
			this.checkBoxX5.Size = new System.Drawing.Size(19, 21);
			this.checkBoxX5.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.checkBoxX5.TabIndex = 23;
			this.checkBoxX5.Tag = "MultiEdit:";
			this.checkBoxX5.Visible = false;
			// 
			// checkBoxX6
			// 
			this.checkBoxX6.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
			this.checkBoxX6.BackgroundStyle.Class = "";
			this.checkBoxX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.checkBoxX6.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkBoxX6.Location = new System.Drawing.Point(3, 227);
			this.checkBoxX6.Name = "checkBoxX6";
			this.checkBoxX6.Size = new System.Drawing.Size(19, 21);
			this.checkBoxX6.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.checkBoxX6.TabIndex = 20;
			this.checkBoxX6.Tag = "MultiEdit:";
			this.checkBoxX6.Visible = false;
			// 
			// checkBoxX7
			// 
			this.checkBoxX7.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
			this.checkBoxX7.BackgroundStyle.Class = "";
			this.checkBoxX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.checkBoxX7.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkBoxX7.Location = new System.Drawing.Point(3, 200);
			this.checkBoxX7.Name = "checkBoxX7";
			this.checkBoxX7.Size = new System.Drawing.Size(19, 21);
			this.checkBoxX7.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.checkBoxX7.TabIndex = 18;
			this.checkBoxX7.Tag = "MultiEdit:";
			this.checkBoxX7.Visible = false;
			// 
			// checkBoxX8
			// 
			this.checkBoxX8.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
			this.checkBoxX8.BackgroundStyle.Class = "";
			this.checkBoxX8.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.checkBoxX8.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkBoxX8.Location = new System.Drawing.Point(3, 173);
			this.checkBoxX8.Name = "checkBoxX8";
			this.checkBoxX8.Size = new System.Drawing.Size(19, 21);
			this.checkBoxX8.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.checkBoxX8.TabIndex = 15;
			this.checkBoxX8.Tag = "MultiEdit:";
			this.checkBoxX8.Visible = false;
			// 
			// checkBoxX9
			// 
			this.checkBoxX9.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
			this.checkBoxX9.BackgroundStyle.Class = "";
			this.checkBoxX9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.checkBoxX9.Dock = System.Windows.Forms.DockStyle.Fill;
			this.checkBoxX9.Location = new System.Drawing.Point(3, 281);
			this.checkBoxX9.Name = "checkBoxX9";
			this.checkBoxX9.Size = new System.Drawing.Size(19, 21);
			this.checkBoxX9.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.checkBoxX9.TabIndex = 26;
			this.checkBoxX9.Tag = "MultiEdit:";
			this.checkBoxX9.Visible = false;
			// 
			// ExtAppPropertiesControl
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.tableLayoutPanel1);
			this.Name = "ExtAppPropertiesControl";
			this.Size = new System.Drawing.Size(642, 411);
			this.tableLayoutPanel1.ResumeLayout(false);
			this.tableLayoutPanel1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.numericUpDownExit)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numericUpDownIntegrateMin)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.numericUpDownIntegrateMax)).EndInit();
			this.ResumeLayout(false);
		}

		#endregion

		private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
		private DevComponents.DotNetBar.LabelX labelXGeneral;
		private System.Windows.Forms.Label labelFilename;
		private System.Windows.Forms.Label labelWorkingDir;
		private DevComponents.DotNetBar.LabelX labelXOptions;
		private System.Windows.Forms.Label labelArguments;
		private DevComponents.DotNetBar.ButtonX buttonXBrowseFilename;
		private DevComponents.DotNetBar.ButtonX buttonXBrowseWorkingDir;
		private System.Windows.Forms.TextBox textBoxFilename;
		private System.Windows.Forms.TextBox textBoxWorkingDir;
		private System.Windows.Forms.TextBox textBoxArguments;
		private System.Windows.Forms.CheckBox checkBoxWaitForExit;
		private System.Windows.Forms.CheckBox checkBoxTryToIntegrate;
		private System.Windows.Forms.CheckBox checkBoxStartAsShell;
		private System.Windows.Forms.Label labelWaitForExitMax;
		private System.Windows.Forms.Label labelTryToIntegrateMin;
		private System.Windows.Forms.Label labelTryToIntegrateMax;
		private System.Windows.Forms.NumericUpDown numericUpDownExit;
		private System.Windows.Forms.NumericUpDown numericUpDownIntegrateMin;
		private System.Windows.Forms.NumericUpDown numericUpDownIntegrateMax;
		private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX4;
		private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX3;
		private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX2;
		private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX1;
		private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX9;
		private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX8;
		private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX7;
		private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX6;
		private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX5;
	}
}
