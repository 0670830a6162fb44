namespace CloudAdminUI.DockControls
{
    partial class NavigationControl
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

        private void InitializeComponent()
        {
            this.panelSearch = new System.Windows.Forms.Panel();
            this.textBoxXSearch = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.panelTree = new System.Windows.Forms.Panel();
            this.panelSearch.SuspendLayout();
            this.SuspendLayout();
            // 
            // panelSearch
            // 
            this.panelSearch.AutoSize = true;
            this.panelSearch.Controls.Add(this.textBoxXSearch);
            this.panelSearch.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelSearch.Location = new System.Drawing.Point(0, 0);
            this.panelSearch.Name = "panelSearch";
            this.panelSearch.Size = new System.Drawing.Size(307, 20);
            this.panelSearch.TabIndex = 1;
            // 
            // textBoxXSearch
            // 
            this.textBoxXSearch.Border.Class = "TextBoxBorder";
            this.textBoxXSearch.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.textBoxXSearch.Dock = System.Windows.Forms.DockStyle.Top;
            this.textBoxXSearch.Location = new System.Drawing.Point(0, 0);
            this.textBoxXSearch.Name = "textBoxXSearch";
            this.textBoxXSearch.Size = new System.Drawing.Size(307, 20);
            this.textBoxXSearch.TabIndex = 0;
            this.textBoxXSearch.WatermarkText = "Type search criteria";
            this.textBoxXSearch.TextChanged += new System.EventHandler(this.textBoxXSearch_TextChanged);
            // 
            // panelTree
            // 
            this.panelTree.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelTree.Location = new System.Drawing.Point(0, 20);
            this.panelTree.Name = "panelTree";
            this.panelTree.Size = new System.Drawing.Size(307, 247);
            this.panelTree.TabIndex = 2;
            // 
            // NavigationControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panelTree);
            this.Controls.Add(this.panelSearch);
            this.Name = "NavigationControl";
            this.Size = new System.Drawing.Size(307, 267);
            this.panelSearch.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.Panel panelSearch;
        private System.Windows.Forms.Panel panelTree;
        private DevComponents.DotNetBar.Controls.TextBoxX textBoxXSearch;
    }
}
