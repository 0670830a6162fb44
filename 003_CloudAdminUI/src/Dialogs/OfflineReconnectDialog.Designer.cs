namespace CloudAdminUI.Dialogs
{
    partial class OfflineReconnectDialog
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

        #region Vom Windows Form-Designer generierter Code

        private void InitializeComponent()
        {
            this.checkBoxAutomaticRetry = new System.Windows.Forms.CheckBox();
            this.comboBoxExInterval = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.labelManuallyRetry = new System.Windows.Forms.Label();
            this.buttonXTryNow = new DevComponents.DotNetBar.ButtonX();
            this.labelXHowReconnecting = new DevComponents.DotNetBar.LabelX();
            this.buttonXClose = new DevComponents.DotNetBar.ButtonX();
            this.SuspendLayout();
            // 
            // checkBoxAutomaticRetry
            // 
            this.checkBoxAutomaticRetry.AutoSize = true;
            this.checkBoxAutomaticRetry.Location = new System.Drawing.Point(15, 116);
            this.checkBoxAutomaticRetry.Name = "checkBoxAutomaticRetry";
            this.checkBoxAutomaticRetry.Size = new System.Drawing.Size(193, 17);
            this.checkBoxAutomaticRetry.TabIndex = 0;
            this.checkBoxAutomaticRetry.Text = "Activate automatic connection retry";
            this.checkBoxAutomaticRetry.UseVisualStyleBackColor = true;
            // 
            // comboBoxExInterval
            // 
            this.comboBoxExInterval.DisplayMember = "Value";
            this.comboBoxExInterval.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.comboBoxExInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxExInterval.FormattingEnabled = true;
            this.comboBoxExInterval.ItemHeight = 14;
            this.comboBoxExInterval.Location = new System.Drawing.Point(32, 139);
            this.comboBoxExInterval.Name = "comboBoxExInterval";
            this.comboBoxExInterval.Size = new System.Drawing.Size(176, 20);
            this.comboBoxExInterval.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.comboBoxExInterval.TabIndex = 1;
            this.comboBoxExInterval.ValueMember = "Key";
            // 
            // labelManuallyRetry
            // 
            this.labelManuallyRetry.AutoSize = true;
            this.labelManuallyRetry.Location = new System.Drawing.Point(12, 52);
            this.labelManuallyRetry.Name = "labelManuallyRetry";
            this.labelManuallyRetry.Size = new System.Drawing.Size(275, 13);
            this.labelManuallyRetry.TabIndex = 2;
            this.labelManuallyRetry.Text = "Manually try to establish a connection to the environment";
            // 
            // buttonXTryNow
            // 
            this.buttonXTryNow.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXTryNow.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonXTryNow.Location = new System.Drawing.Point(29, 78);
            this.buttonXTryNow.Name = "buttonXTryNow";
            this.buttonXTryNow.Size = new System.Drawing.Size(179, 23);
            this.buttonXTryNow.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.buttonXTryNow.TabIndex = 3;
            this.buttonXTryNow.Text = "Try now";
            this.buttonXTryNow.Click += new System.EventHandler(this.buttonXTryNow_Click);
            // 
            // labelXHowReconnecting
            // 
            this.labelXHowReconnecting.AutoSize = true;
            this.labelXHowReconnecting.BackgroundStyle.Class = "";
            this.labelXHowReconnecting.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.labelXHowReconnecting.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelXHowReconnecting.Location = new System.Drawing.Point(12, 12);
            this.labelXHowReconnecting.Name = "labelXHowReconnecting";
            this.labelXHowReconnecting.Size = new System.Drawing.Size(257, 17);
            this.labelXHowReconnecting.TabIndex = 4;
            this.labelXHowReconnecting.Text = "Configure how reconnecting to the database";
            // 
            // buttonXClose
            // 
            this.buttonXClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.buttonXClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.buttonXClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.buttonXClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonXClose.Location = new System.Drawing.Point(256, 176);
            this.buttonXClose.Name = "buttonXClose";
            this.buttonXClose.Size = new System.Drawing.Size(75, 23);
            this.buttonXClose.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.buttonXClose.TabIndex = 5;
            this.buttonXClose.Text = "Close";
            this.buttonXClose.Click += new System.EventHandler(this.buttonXClose_Click);
            // 
            // OfflineReconnectDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.buttonXClose;
            this.ClientSize = new System.Drawing.Size(342, 207);
            this.Controls.Add(this.buttonXClose);
            this.Controls.Add(this.labelXHowReconnecting);
            this.Controls.Add(this.buttonXTryNow);
            this.Controls.Add(this.labelManuallyRetry);
            this.Controls.Add(this.comboBoxExInterval);
            this.Controls.Add(this.checkBoxAutomaticRetry);
            this.HelpButton = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "OfflineReconnectDialog";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Offline Mode";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.CheckBox checkBoxAutomaticRetry;
        private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxExInterval;
        private System.Windows.Forms.Label labelManuallyRetry;
        private DevComponents.DotNetBar.ButtonX buttonXTryNow;
        private DevComponents.DotNetBar.LabelX labelXHowReconnecting;
        private DevComponents.DotNetBar.ButtonX buttonXClose;
    }
}
