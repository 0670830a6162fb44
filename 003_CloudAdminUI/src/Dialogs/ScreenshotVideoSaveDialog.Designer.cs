namespace CloudAdminUI.Dialogs
{
	partial class ScreenshotVideoSaveDialog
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

		#region Windows Form Designer generated code

		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ScreenshotVideoSaveDialog));
			this.panelExTop = new DevComponents.DotNetBar.PanelEx();
			this.linkLabelScreenshotPath = new System.Windows.Forms.LinkLabel();
			this.reflectionImageCam = new DevComponents.DotNetBar.Controls.ReflectionImage();
			this.labelXTheScreenshotHasBeenSaved = new DevComponents.DotNetBar.LabelX();
			this.labelXVideoProcessing = new DevComponents.DotNetBar.LabelX();
			this.buttonXOk = new DevComponents.DotNetBar.ButtonX();
			this.buttonItemOpenScreenshot = new DevComponents.DotNetBar.ButtonItem();
			this.buttonItemOpenFolder = new DevComponents.DotNetBar.ButtonItem();
			this.buttonItemCopyScreenshot = new DevComponents.DotNetBar.ButtonItem();
			this.buttonItemCopyScreenshotPath = new DevComponents.DotNetBar.ButtonItem();
			this.checkBoxXDontShowThisAgain = new DevComponents.DotNetBar.Controls.CheckBoxX();
			this.pictureBoxLoading = new System.Windows.Forms.PictureBox();
			this.labelXPercentage = new DevComponents.DotNetBar.LabelX();
			this.panelExTop.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBoxLoading)).BeginInit();
			this.SuspendLayout();
			// 
			// panelExTop
			// 
			this.panelExTop.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
			| System.Windows.Forms.AnchorStyles.Left) 
			| System.Windows.Forms.AnchorStyles.Right)));
			this.panelExTop.CanvasColor = System.Drawing.SystemColors.Control;
			this.panelExTop.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.panelExTop.Controls.Add(this.linkLabelScreenshotPath);
			this.panelExTop.Controls.Add(this.reflectionImageCam);
			this.panelExTop.Controls.Add(this.labelXTheScreenshotHasBeenSaved);
			this.panelExTop.Controls.Add(this.labelXVideoProcessing);
			this.panelExTop.Location = new System.Drawing.Point(0, 0);
			this.panelExTop.Name = "panelExTop";
			this.panelExTop.Size = new System.Drawing.Size(544, 138);
			this.panelExTop.Style.Alignment = System.Drawing.StringAlignment.Center;
			this.panelExTop.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
			this.panelExTop.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2;
			this.panelExTop.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
			this.panelExTop.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
			this.panelExTop.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
			this.panelExTop.Style.GradientAngle = 90;
			this.panelExTop.TabIndex = 0;
			// 
			// linkLabelScreenshotPath
			// 
			this.linkLabelScreenshotPath.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
			| System.Windows.Forms.AnchorStyles.Right)));
			this.linkLabelScreenshotPath.Location = new System.Drawing.Point(102, 77);
			this.linkLabelScreenshotPath.Name = "linkLabelScreenshotPath";
			this.linkLabelScreenshotPath.Size = new System.Drawing.Size(427, 52);
			this.linkLabelScreenshotPath.TabIndex = 3;
			this.linkLabelScreenshotPath.TabStop = true;
			this.linkLabelScreenshotPath.Text = "linkLabel1";
			this.linkLabelScreenshotPath.TextAlign = System.Drawing.ContentAlignment.TopLeft;
			this.linkLabelScreenshotPath.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabelScreenshotPath_LinkClicked);
			// 
			// reflectionImageCam
			// 
			this.reflectionImageCam.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
			| System.Windows.Forms.AnchorStyles.Left)));
			this.reflectionImageCam.BackgroundStyle.Class = "";
			this.reflectionImageCam.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.reflectionImageCam.BackgroundStyle.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center;
			this.reflectionImageCam.Image = ((System.Drawing.Image)(resources.GetObject("reflectionImageCam.Image")));
			this.reflectionImageCam.Location = new System.Drawing.Point(12, 12);
			this.reflectionImageCam.Name = "reflectionImageCam";
			this.reflectionImageCam.Size = new System.Drawing.Size(78, 115);
			this.reflectionImageCam.TabIndex = 1;
			// 
			// labelXTheScreenshotHasBeenSaved
			// 
			this.labelXTheScreenshotHasBeenSaved.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
			| System.Windows.Forms.AnchorStyles.Right)));
			this.labelXTheScreenshotHasBeenSaved.BackgroundStyle.Class = "";
			this.labelXTheScreenshotHasBeenSaved.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.labelXTheScreenshotHasBeenSaved.Location = new System.Drawing.Point(105, 10);
			this.labelXTheScreenshotHasBeenSaved.Name = "labelXTheScreenshotHasBeenSaved";
			this.labelXTheScreenshotHasBeenSaved.Size = new System.Drawing.Size(427, 64);
			this.labelXTheScreenshotHasBeenSaved.TabIndex = 0;
			this.labelXTheScreenshotHasBeenSaved.Text = "The screenshot has been saved to the following location:";
			this.labelXTheScreenshotHasBeenSaved.WordWrap = true;
			// 
			// labelXVideoProcessing
			// 
			this.labelXVideoProcessing.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
			| System.Windows.Forms.AnchorStyles.Left) 
			| System.Windows.Forms.AnchorStyles.Right)));
			this.labelXVideoProcessing.BackgroundStyle.Class = "";
			this.labelXVideoProcessing.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.labelXVideoProcessing.Location = new System.Drawing.Point(105, 10);
			this.labelXVideoProcessing.Name = "labelXVideoProcessing";
			this.labelXVideoProcessing.Size = new System.Drawing.Size(427, 56);
			this.labelXVideoProcessing.TabIndex = 2;
			this.labelXVideoProcessing.Text = "labelX1";
			this.labelXVideoProcessing.Visible = false;
			this.labelXVideoProcessing.WordWrap = true;
			// 
			// buttonXOk
			// 
			this.buttonXOk.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
			this.buttonXOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.buttonXOk.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
			this.buttonXOk.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.buttonXOk.Location = new System.Drawing.Point(451, 152);
			this.buttonXOk.Name = "buttonXOk";
			this.buttonXOk.Size = new System.Drawing.Size(81, 23);
			this.buttonXOk.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.buttonXOk.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
			this.buttonItemOpenScreenshot,
			this.buttonItemOpenFolder,
			this.buttonItemCopyScreenshot,
			this.buttonItemCopyScreenshotPath});
			this.buttonXOk.TabIndex = 1;
			this.buttonXOk.Text = "OK";
			this.buttonXOk.Click += new System.EventHandler(this.buttonXOk_Click);
			// 
			// buttonItemOpenScreenshot
			// 
			this.buttonItemOpenScreenshot.Name = "buttonItemOpenScreenshot";
			this.buttonItemOpenScreenshot.Text = "Open Screenshot";
			this.buttonItemOpenScreenshot.Click += new System.EventHandler(this.buttonItemOpenScreenshot_Click);
			// 
			// buttonItemOpenFolder
			// 
			this.buttonItemOpenFolder.Name = "buttonItemOpenFolder";
			this.buttonItemOpenFolder.Text = "Open Folder";
			this.buttonItemOpenFolder.Click += new System.EventHandler(this.buttonItemOpenFolder_Click);
			// 
			// buttonItemCopyScreenshot
			// 
			this.buttonItemCopyScreenshot.Name = "buttonItemCopyScreenshot";
			this.buttonItemCopyScreenshot.Text = "Copy screenshot to clipboard";
			this.buttonItemCopyScreenshot.Click += new System.EventHandler(this.buttonItemCopyScreenshot_Click);
			// 
			// buttonItemCopyScreenshotPath
			// 
			this.buttonItemCopyScreenshotPath.Name = "buttonItemCopyScreenshotPath";
			this.buttonItemCopyScreenshotPath.Text = "Copy screenshot path to clipboard";
			this.buttonItemCopyScreenshotPath.Click += new System.EventHandler(this.buttonItemCopyScreenshotPath_Click);
			// 
			// checkBoxXDontShowThisAgain
			// 
			this.checkBoxXDontShowThisAgain.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
			| System.Windows.Forms.AnchorStyles.Right)));
			this.checkBoxXDontShowThisAgain.BackgroundStyle.Class = "";
			this.checkBoxXDontShowThisAgain.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.checkBoxXDontShowThisAgain.Location = new System.Drawing.Point(12, 152);
			this.checkBoxXDontShowThisAgain.Name = "checkBoxXDontShowThisAgain";
			this.checkBoxXDontShowThisAgain.Size = new System.Drawing.Size(433, 23);
			this.checkBoxXDontShowThisAgain.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
			this.checkBoxXDontShowThisAgain.TabIndex = 2;
			this.checkBoxXDontShowThisAgain.Text = "Don\'t show this dialog again";
			// 
			// pictureBoxLoading
			// 
			this.pictureBoxLoading.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.pictureBoxLoading.Location = new System.Drawing.Point(516, 156);
			this.pictureBoxLoading.Name = "pictureBoxLoading";
			this.pictureBoxLoading.Size = new System.Drawing.Size(16, 16);
			this.pictureBoxLoading.TabIndex = 3;
			this.pictureBoxLoading.TabStop = false;
			this.pictureBoxLoading.Visible = false;
			// 
			// labelXPercentage
			// 
			this.labelXPercentage.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.labelXPercentage.BackgroundStyle.Class = "";
			this.labelXPercentage.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
			this.labelXPercentage.Location = new System.Drawing.Point(421, 152);
			this.labelXPercentage.Name = "labelXPercentage";
			this.labelXPercentage.Size = new System.Drawing.Size(80, 23);
			this.labelXPercentage.TabIndex = 4;
			this.labelXPercentage.Text = "0%";
			this.labelXPercentage.TextAlignment = System.Drawing.StringAlignment.Far;
			this.labelXPercentage.Visible = false;
			// 
			// ScreenshotVideoSaveDialog
			// 
			this.AcceptButton = this.buttonXOk;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.White;
			this.CancelButton = this.buttonXOk;
			this.ClientSize = new System.Drawing.Size(544, 187);
			this.Controls.Add(this.labelXPercentage);
			this.Controls.Add(this.pictureBoxLoading);
			this.Controls.Add(this.checkBoxXDontShowThisAgain);
			this.Controls.Add(this.buttonXOk);
			this.Controls.Add(this.panelExTop);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ScreenshotVideoSaveDialog";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "ScreenshotSaveDialog";
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.ScreenshotVideoSaveDialog_FormClosing);
			this.panelExTop.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.pictureBoxLoading)).EndInit();
			this.ResumeLayout(false);

		}

		#endregion

		private DevComponents.DotNetBar.PanelEx panelExTop;
		private DevComponents.DotNetBar.ButtonX buttonXOk;
		private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxXDontShowThisAgain;
		private DevComponents.DotNetBar.Controls.ReflectionImage reflectionImageCam;
		private DevComponents.DotNetBar.LabelX labelXTheScreenshotHasBeenSaved;
		private DevComponents.DotNetBar.ButtonItem buttonItemOpenScreenshot;
		private DevComponents.DotNetBar.ButtonItem buttonItemOpenFolder;
		private DevComponents.DotNetBar.ButtonItem buttonItemCopyScreenshot;
		private DevComponents.DotNetBar.ButtonItem buttonItemCopyScreenshotPath;
		private System.Windows.Forms.PictureBox pictureBoxLoading;
		private DevComponents.DotNetBar.LabelX labelXVideoProcessing;
		private DevComponents.DotNetBar.LabelX labelXPercentage;
		private System.Windows.Forms.LinkLabel linkLabelScreenshotPath;
	}
}
