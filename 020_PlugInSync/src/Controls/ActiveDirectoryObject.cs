/*
 * Shows an item's external identifier in a read-only text box under a "General" heading, inside a
 * four-column, eight-row table layout. The constructor builds the controls first and then replaces
 * the label's designer text with resource text. Assigning BaseItem stores the item and copies its
 * ExternalId into the text box. Properties and ReadOnly accept values but keep nothing, so this
 * panel has no editable data of its own.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon;
using CloudAdminCommon.Interfaces;

namespace PlugInSync.Controls
{
    public class ActiveDirectoryObject : System.Windows.Forms.UserControl, IPropertiesControl, INodeRolePropertiesBaseItemAccess
    {
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.TextBox textBoxIdentifier;
        private System.Windows.Forms.Label labelIdentifier;
        private DevComponents.DotNetBar.LabelX labelX1;

        private IBaseItem m_BaseItem = null;

        #region Constructor

        public ActiveDirectoryObject()
        {
            InitializeComponent();
            // Must follow InitializeComponent, because labelIdentifier does not exist until then;
            // it overwrites the designer default "Identifier".
            LocalizeControls();
        }

        #endregion

        #region LocalizeControls

        private void LocalizeControls()
        {
            labelIdentifier.Text = global::PlugInSync.Properties.Resources.Properties_Identifier;
        }
        #endregion

        #region Destructor

        protected override void Dispose(bool disposing)
        {
            // Only a managed dispose releases the components container; a finalizer call skips it.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        #region InitializeComponent

        private void InitializeComponent()
        {
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.textBoxIdentifier = new System.Windows.Forms.TextBox();
            this.labelIdentifier = new System.Windows.Forms.Label();
            this.labelX1 = new DevComponents.DotNetBar.LabelX();
            this.tableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.AutoScroll = true;
            this.tableLayoutPanel1.ColumnCount = 4;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLayoutPanel1.Controls.Add(this.textBoxIdentifier, 2, 1);
            this.tableLayoutPanel1.Controls.Add(this.labelIdentifier, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.labelX1, 0, 0);
            this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 8;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel1.Size = new System.Drawing.Size(614, 409);
            this.tableLayoutPanel1.TabIndex = 1;
            // 
            // textBoxIdentifier
            // 
            this.textBoxIdentifier.Dock = System.Windows.Forms.DockStyle.Fill;
            this.textBoxIdentifier.Location = new System.Drawing.Point(138, 38);
            this.textBoxIdentifier.Name = "textBoxIdentifier";
            this.textBoxIdentifier.ReadOnly = true;
            this.textBoxIdentifier.Size = new System.Drawing.Size(473, 20);
            this.textBoxIdentifier.TabIndex = 5;
            // 
            // labelIdentifier
            // 
            this.labelIdentifier.AutoSize = true;
            this.labelIdentifier.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelIdentifier.Location = new System.Drawing.Point(28, 35);
            this.labelIdentifier.Name = "labelIdentifier";
            this.labelIdentifier.Size = new System.Drawing.Size(104, 27);
            this.labelIdentifier.TabIndex = 4;
            this.labelIdentifier.Text = "Identifier";
            this.labelIdentifier.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // labelX1
            // 
            this.labelX1.BackgroundStyle.Class = "";
            this.labelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
            this.tableLayoutPanel1.SetColumnSpan(this.labelX1, 3);
            this.labelX1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelX1.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelX1.Location = new System.Drawing.Point(3, 3);
            this.labelX1.Name = "labelX1";
            this.labelX1.Size = new System.Drawing.Size(608, 29);
            this.labelX1.TabIndex = 1;
            this.labelX1.Text = "General";
            // 
            // ActiveDirectoryObject
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tableLayoutPanel1);
            this.Name = "ActiveDirectoryObject";
            this.Size = new System.Drawing.Size(614, 409);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion

        #region IPropertiesControl Interface

        public object Properties
        {
            // The getter always returns null and the setter discards its value, since the panel
            // only displays the item.
            get { return null; }
            set { }
        }

        public bool ReadOnly
        {
            set { }
        }

        public IBaseItem BaseItem
        {
            get { return m_BaseItem; }
            set
            {
                m_BaseItem = value;
                // The text box is filled once per assignment and is not refreshed if the item's
                // ExternalId changes later.
                textBoxIdentifier.Text = m_BaseItem.ExternalId;
            }
        }

        #endregion
    }
}
