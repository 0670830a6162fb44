namespace PlugInRDP.Controls
{
    partial class ExperiencePropertiesControl
    {
        /// <summary> 
        /// Erforderliche Designervariable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Verwendete Ressourcen bereinigen.
        /// </summary>
        /// <param name="disposing">True, wenn verwaltete Ressourcen gelöscht werden sollen; andernfalls False.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Vom Komponenten-Designer generierter Code

        /// <summary> 
        /// Erforderliche Methode für die Designerunterstützung.
        /// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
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
            this.labelColorDepth = new System.Windows.Forms.Label();
            this.checkBoxVisualStyles = new System.Windows.Forms.CheckBox();
            this.checkBoxBitmapCaching = new System.Windows.Forms.CheckBox();
            this.checkBoxDirectX = new System.Windows.Forms.CheckBox();
            this.checkBoxDesktopBackground = new System.Windows.Forms.CheckBox();
            this.checkBoxShowContentsWhileDraggin = new System.Windows.Forms.CheckBox();
            this.checkBoxFontSmoothing = new System.Windows.Forms.CheckBox();
            this.checkBoxDesktopComposition = new System.Windows.Forms.CheckBox();
            this.labelXAppearance = new DevComponents.DotNetBar.LabelX();
            this.labelXAllow = new DevComponents.DotNetBar.LabelX();
            this.checkBoxSmartSizing = new System.Windows.Forms.CheckBox();
            this.comboBoxExColorDepth = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.tableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.AutoScroll = true;
            this.tableLayoutPanel1.ColumnCount = 4;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX9, 0, 8);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX8, 0, 9);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX7, 0, 10);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX6, 0, 5);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX5, 0, 6);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX3, 0, 7);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX2, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX1, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxX4, 0, 4);
            this.tableLayoutPanel1.Controls.Add(this.labelColorDepth, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxVisualStyles, 1, 4);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxBitmapCaching, 1, 5);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxDirectX, 1, 6);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxDesktopBackground, 1, 7);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxShowContentsWhileDraggin, 1, 8);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxFontSmoothing, 1, 9);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxDesktopComposition, 1, 10);
            this.tableLayoutPanel1.Controls.Add(this.labelXAppearance, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.labelXAllow, 0, 3);
            this.tableLayoutPanel1.Controls.Add(this.checkBoxSmartSizing, 1, 2);
            this.tableLayoutPanel1.Controls.Add(this.comboBoxExColorDepth, 2, 1);
            this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 12;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel1.Size = new System.Drawing.Size(680, 419);
            this.tableLayoutPanel1.TabIndex = 0;
            // 
            // checkBoxX9
            // 
            this.checkBoxX9.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX9.BackgroundStyle.Class = "";
            this.checkBoxX9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX9.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX9.Location = new System.Drawing.Point(3, 235);
            this.checkBoxX9.Name = "checkBoxX9";
            this.checkBoxX9.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX9.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX9.TabIndex = 23;
            this.checkBoxX9.Tag = "MultiEdit:RdpContentsWhileDrag";
            this.checkBoxX9.Visible = false;
            // 
            // checkBoxX8
            // 
            this.checkBoxX8.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX8.BackgroundStyle.Class = "";
            this.checkBoxX8.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX8.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX8.Location = new System.Drawing.Point(3, 262);
            this.checkBoxX8.Name = "checkBoxX8";
            this.checkBoxX8.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX8.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX8.TabIndex = 22;
            this.checkBoxX8.Tag = "MultiEdit:RdpFontSmoothiing";
            this.checkBoxX8.Visible = false;
            // 
            // checkBoxX7
            // 
            this.checkBoxX7.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX7.BackgroundStyle.Class = "";
            this.checkBoxX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX7.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX7.Location = new System.Drawing.Point(3, 289);
            this.checkBoxX7.Name = "checkBoxX7";
            this.checkBoxX7.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX7.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX7.TabIndex = 21;
            this.checkBoxX7.Tag = "MultiEdit:RdpDesktopComposition";
            this.checkBoxX7.Visible = false;
            // 
            // checkBoxX6
            // 
            this.checkBoxX6.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX6.BackgroundStyle.Class = "";
            this.checkBoxX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX6.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX6.Location = new System.Drawing.Point(3, 154);
            this.checkBoxX6.Name = "checkBoxX6";
            this.checkBoxX6.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX6.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX6.TabIndex = 20;
            this.checkBoxX6.Tag = "MultiEdit:RdpBitmapCaching";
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
            this.checkBoxX5.TabIndex = 19;
            this.checkBoxX5.Tag = "MultiEdit:RdpDirectX";
            this.checkBoxX5.Visible = false;
            // 
            // checkBoxX3
            // 
            this.checkBoxX3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX3.BackgroundStyle.Class = "";
            this.checkBoxX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX3.Location = new System.Drawing.Point(3, 208);
            this.checkBoxX3.Name = "checkBoxX3";
            this.checkBoxX3.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX3.TabIndex = 18;
            this.checkBoxX3.Tag = "MultiEdit:RdpDesktopBackground";
            this.checkBoxX3.Visible = false;
            // 
            // checkBoxX2
            // 
            this.checkBoxX2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX2.BackgroundStyle.Class = "";
            this.checkBoxX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX2.Location = new System.Drawing.Point(3, 38);
            this.checkBoxX2.Name = "checkBoxX2";
            this.checkBoxX2.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX2.TabIndex = 17;
            this.checkBoxX2.Tag = "MultiEdit:RdpColorDepth";
            this.checkBoxX2.Visible = false;
            // 
            // checkBoxX1
            // 
            this.checkBoxX1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX1.BackgroundStyle.Class = "";
            this.checkBoxX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX1.Location = new System.Drawing.Point(3, 65);
            this.checkBoxX1.Name = "checkBoxX1";
            this.checkBoxX1.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX1.TabIndex = 16;
            this.checkBoxX1.Tag = "MultiEdit:RdpSmartSizing";
            this.checkBoxX1.Visible = false;
            // 
            // checkBoxX4
            // 
            this.checkBoxX4.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.checkBoxX4.BackgroundStyle.Class = "";
            this.checkBoxX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.checkBoxX4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxX4.Location = new System.Drawing.Point(3, 127);
            this.checkBoxX4.Name = "checkBoxX4";
            this.checkBoxX4.Size = new System.Drawing.Size(19, 21);
            this.checkBoxX4.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.checkBoxX4.TabIndex = 15;
            this.checkBoxX4.Tag = "MultiEdit:RdpVisualStyles";
            this.checkBoxX4.Visible = false;
            // 
            // labelColorDepth
            // 
            this.labelColorDepth.AutoSize = true;
            this.labelColorDepth.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelColorDepth.Location = new System.Drawing.Point(28, 35);
            this.labelColorDepth.Name = "labelColorDepth";
            this.labelColorDepth.Size = new System.Drawing.Size(124, 27);
            this.labelColorDepth.TabIndex = 1;
            this.labelColorDepth.Text = "Color depth:";
            this.labelColorDepth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // checkBoxVisualStyles
            // 
            this.checkBoxVisualStyles.AutoSize = true;
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxVisualStyles, 2);
            this.checkBoxVisualStyles.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxVisualStyles.Location = new System.Drawing.Point(28, 127);
            this.checkBoxVisualStyles.Name = "checkBoxVisualStyles";
            this.checkBoxVisualStyles.Size = new System.Drawing.Size(649, 21);
            this.checkBoxVisualStyles.TabIndex = 5;
            this.checkBoxVisualStyles.Text = "Visual Styles";
            // 
            // checkBoxBitmapCaching
            // 
            this.checkBoxBitmapCaching.AutoSize = true;
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxBitmapCaching, 2);
            this.checkBoxBitmapCaching.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxBitmapCaching.Location = new System.Drawing.Point(28, 154);
            this.checkBoxBitmapCaching.Name = "checkBoxBitmapCaching";
            this.checkBoxBitmapCaching.Size = new System.Drawing.Size(649, 21);
            this.checkBoxBitmapCaching.TabIndex = 6;
            this.checkBoxBitmapCaching.Text = "Bitmap Caching";
            // 
            // checkBoxDirectX
            // 
            this.checkBoxDirectX.AutoSize = true;
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxDirectX, 2);
            this.checkBoxDirectX.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxDirectX.Location = new System.Drawing.Point(28, 181);
            this.checkBoxDirectX.Name = "checkBoxDirectX";
            this.checkBoxDirectX.Size = new System.Drawing.Size(649, 21);
            this.checkBoxDirectX.TabIndex = 7;
            this.checkBoxDirectX.Text = "DirectX";
            this.checkBoxDirectX.UseVisualStyleBackColor = true;
            // 
            // checkBoxDesktopBackground
            // 
            this.checkBoxDesktopBackground.AutoSize = true;
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxDesktopBackground, 2);
            this.checkBoxDesktopBackground.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxDesktopBackground.Location = new System.Drawing.Point(28, 208);
            this.checkBoxDesktopBackground.Name = "checkBoxDesktopBackground";
            this.checkBoxDesktopBackground.Size = new System.Drawing.Size(649, 21);
            this.checkBoxDesktopBackground.TabIndex = 8;
            this.checkBoxDesktopBackground.Text = "Desktop background";
            this.checkBoxDesktopBackground.UseVisualStyleBackColor = true;
            // 
            // checkBoxShowContentsWhileDraggin
            // 
            this.checkBoxShowContentsWhileDraggin.AutoSize = true;
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxShowContentsWhileDraggin, 2);
            this.checkBoxShowContentsWhileDraggin.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxShowContentsWhileDraggin.Location = new System.Drawing.Point(28, 235);
            this.checkBoxShowContentsWhileDraggin.Name = "checkBoxShowContentsWhileDraggin";
            this.checkBoxShowContentsWhileDraggin.Size = new System.Drawing.Size(649, 21);
            this.checkBoxShowContentsWhileDraggin.TabIndex = 9;
            this.checkBoxShowContentsWhileDraggin.Text = "Show contents of window while dragging";
            this.checkBoxShowContentsWhileDraggin.UseVisualStyleBackColor = true;
            // 
            // checkBoxFontSmoothing
            // 
            this.checkBoxFontSmoothing.AutoSize = true;
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxFontSmoothing, 2);
            this.checkBoxFontSmoothing.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxFontSmoothing.Location = new System.Drawing.Point(28, 262);
            this.checkBoxFontSmoothing.Name = "checkBoxFontSmoothing";
            this.checkBoxFontSmoothing.Size = new System.Drawing.Size(649, 21);
            this.checkBoxFontSmoothing.TabIndex = 10;
            this.checkBoxFontSmoothing.Text = "Font smoothing";
            this.checkBoxFontSmoothing.UseVisualStyleBackColor = true;
            // 
            // checkBoxDesktopComposition
            // 
            this.checkBoxDesktopComposition.AutoSize = true;
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxDesktopComposition, 2);
            this.checkBoxDesktopComposition.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxDesktopComposition.Location = new System.Drawing.Point(28, 289);
            this.checkBoxDesktopComposition.Name = "checkBoxDesktopComposition";
            this.checkBoxDesktopComposition.Size = new System.Drawing.Size(649, 21);
            this.checkBoxDesktopComposition.TabIndex = 11;
            this.checkBoxDesktopComposition.Text = "Desktop composition";
            this.checkBoxDesktopComposition.UseVisualStyleBackColor = true;
            // 
            // labelXAppearance
            // 
            this.labelXAppearance.BackgroundStyle.Class = "";
            this.labelXAppearance.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.tableLayoutPanel1.SetColumnSpan(this.labelXAppearance, 3);
            this.labelXAppearance.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelXAppearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelXAppearance.Location = new System.Drawing.Point(3, 3);
            this.labelXAppearance.Name = "labelXAppearance";
            this.labelXAppearance.Size = new System.Drawing.Size(674, 29);
            this.labelXAppearance.TabIndex = 0;
            this.labelXAppearance.Text = "Appearance";
            // 
            // labelXAllow
            // 
            this.labelXAllow.BackgroundStyle.Class = "";
            this.labelXAllow.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.tableLayoutPanel1.SetColumnSpan(this.labelXAllow, 3);
            this.labelXAllow.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelXAllow.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelXAllow.Location = new System.Drawing.Point(3, 92);
            this.labelXAllow.Name = "labelXAllow";
            this.labelXAllow.Size = new System.Drawing.Size(674, 29);
            this.labelXAllow.TabIndex = 4;
            this.labelXAllow.Text = "Allow the following";
            // 
            // checkBoxSmartSizing
            // 
            this.checkBoxSmartSizing.AutoSize = true;
            this.tableLayoutPanel1.SetColumnSpan(this.checkBoxSmartSizing, 2);
            this.checkBoxSmartSizing.Dock = System.Windows.Forms.DockStyle.Fill;
            this.checkBoxSmartSizing.Location = new System.Drawing.Point(28, 65);
            this.checkBoxSmartSizing.Name = "checkBoxSmartSizing";
            this.checkBoxSmartSizing.Size = new System.Drawing.Size(649, 21);
            this.checkBoxSmartSizing.TabIndex = 3;
            this.checkBoxSmartSizing.Text = "Smart Sizing";
            this.checkBoxSmartSizing.UseVisualStyleBackColor = true;
            // 
            // comboBoxExColorDepth
            // 
            this.comboBoxExColorDepth.DisplayMember = "Value";
            this.comboBoxExColorDepth.Dock = System.Windows.Forms.DockStyle.Fill;
            this.comboBoxExColorDepth.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.comboBoxExColorDepth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxExColorDepth.FormattingEnabled = true;
            this.comboBoxExColorDepth.ItemHeight = 14;
            this.comboBoxExColorDepth.Location = new System.Drawing.Point(158, 38);
            this.comboBoxExColorDepth.Name = "comboBoxExColorDepth";
            this.comboBoxExColorDepth.Size = new System.Drawing.Size(519, 20);
            this.comboBoxExColorDepth.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.comboBoxExColorDepth.TabIndex = 2;
            this.comboBoxExColorDepth.ValueMember = "Key";
            // 
            // ExperiencePropertiesControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tableLayoutPanel1);
            this.Name = "ExperiencePropertiesControl";
            this.Size = new System.Drawing.Size(680, 419);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.Label labelColorDepth;
        private System.Windows.Forms.CheckBox checkBoxVisualStyles;
        private System.Windows.Forms.CheckBox checkBoxBitmapCaching;
        private System.Windows.Forms.CheckBox checkBoxDirectX;
        private System.Windows.Forms.CheckBox checkBoxDesktopBackground;
        private System.Windows.Forms.CheckBox checkBoxShowContentsWhileDraggin;
        private System.Windows.Forms.CheckBox checkBoxFontSmoothing;
        private System.Windows.Forms.CheckBox checkBoxDesktopComposition;
        private DevComponents.DotNetBar.LabelX labelXAppearance;
        private DevComponents.DotNetBar.LabelX labelXAllow;
        private System.Windows.Forms.CheckBox checkBoxSmartSizing;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExColorDepth;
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
