namespace PlugInRDP.RDPControl
{
    partial class LocalResourcesControl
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
            System.Windows.Forms.TreeNode treeNode1 = new System.Windows.Forms.TreeNode("Smart Cards");
            System.Windows.Forms.TreeNode treeNode2 = new System.Windows.Forms.TreeNode("Ports");
            System.Windows.Forms.TreeNode treeNode3 = new System.Windows.Forms.TreeNode("Drives");
            System.Windows.Forms.TreeNode treeNode4 = new System.Windows.Forms.TreeNode("Other supported Plug and Play (PnP) devices");
            this.tvResources = new System.Windows.Forms.TreeView();
            this.SuspendLayout();
            // 
            // tvResources
            // 
            this.tvResources.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.tvResources.CheckBoxes = true;
            this.tvResources.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tvResources.HideSelection = false;
            this.tvResources.Location = new System.Drawing.Point(0, 0);
            this.tvResources.Name = "tvResources";
            treeNode1.Name = "tnRootSmartCards";
            treeNode1.Text = "Smart Cards";
            treeNode2.Name = "tnRootPorts";
            treeNode2.Text = "Ports";
            treeNode3.Name = "tnRootDrives";
            treeNode3.Text = "Drives";
            treeNode4.Name = "tnRootDevices";
            treeNode4.Text = "Other supported Plug and Play (PnP) devices";
            this.tvResources.Nodes.AddRange(new System.Windows.Forms.TreeNode[] {
            treeNode1,
            treeNode2,
            treeNode3,
            treeNode4});
            this.tvResources.ShowLines = false;
            this.tvResources.Size = new System.Drawing.Size(366, 208);
            this.tvResources.TabIndex = 0;
            this.tvResources.AfterCheck += new System.Windows.Forms.TreeViewEventHandler(this.tvResources_AfterCheck);
            // 
            // LocalResourcesControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tvResources);
            this.Name = "LocalResourcesControl";
            this.Size = new System.Drawing.Size(366, 208);
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.TreeView tvResources;
    }
}
