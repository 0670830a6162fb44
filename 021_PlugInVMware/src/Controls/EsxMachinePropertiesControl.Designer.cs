namespace PlugInVMware.Controls
{
    partial class EsxMachinePropertiesControl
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
            this.textBoxIdentifier = new System.Windows.Forms.TextBox();
            this.labelIdentifier = new System.Windows.Forms.Label();
            this.labelX1 = new DevComponents.DotNetBar.LabelX();
            this.labelEnvironment = new System.Windows.Forms.Label();
            this.textBoxEsxHost = new System.Windows.Forms.TextBox();
            this.tableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.AutoScroll = true;
            this.tableLayoutPanel1.ColumnCount = 4;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLayoutPanel1.Controls.Add(this.textBoxIdentifier, 2, 2);
            this.tableLayoutPanel1.Controls.Add(this.labelIdentifier, 1, 2);
            this.tableLayoutPanel1.Controls.Add(this.labelX1, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.labelEnvironment, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.textBoxEsxHost, 2, 1);
            this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 6;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanel1.Size = new System.Drawing.Size(622, 420);
            this.tableLayoutPanel1.TabIndex = 0;
            // 
            // textBoxIdentifier
            // 
            this.textBoxIdentifier.Dock = System.Windows.Forms.DockStyle.Fill;
            this.textBoxIdentifier.Location = new System.Drawing.Point(178, 65);
            this.textBoxIdentifier.Name = "textBoxIdentifier";
            this.textBoxIdentifier.ReadOnly = true;
            this.textBoxIdentifier.Size = new System.Drawing.Size(441, 20);
            this.textBoxIdentifier.TabIndex = 5;
            // 
            // labelIdentifier
            // 
            this.labelIdentifier.AutoSize = true;
            this.labelIdentifier.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelIdentifier.Location = new System.Drawing.Point(28, 62);
            this.labelIdentifier.Name = "labelIdentifier";
            this.labelIdentifier.Size = new System.Drawing.Size(144, 27);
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
            this.labelX1.Size = new System.Drawing.Size(616, 29);
            this.labelX1.TabIndex = 1;
            this.labelX1.Text = "General";
            // 
            // labelEnvironment
            // 
            this.labelEnvironment.AutoSize = true;
            this.labelEnvironment.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelEnvironment.Location = new System.Drawing.Point(28, 35);
            this.labelEnvironment.Name = "labelEnvironment";
            this.labelEnvironment.Size = new System.Drawing.Size(144, 27);
            this.labelEnvironment.TabIndex = 2;
            this.labelEnvironment.Text = "ESX-Host";
            this.labelEnvironment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // textBoxEsxHost
            // 
            this.textBoxEsxHost.Dock = System.Windows.Forms.DockStyle.Fill;
            this.textBoxEsxHost.Location = new System.Drawing.Point(178, 38);
            this.textBoxEsxHost.Name = "textBoxEsxHost";
            this.textBoxEsxHost.ReadOnly = true;
            this.textBoxEsxHost.Size = new System.Drawing.Size(441, 20);
            this.textBoxEsxHost.TabIndex = 3;
            // 
            // EsxMachinePropertiesControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tableLayoutPanel1);
            this.Name = "EsxMachinePropertiesControl";
            this.Size = new System.Drawing.Size(622, 420);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private DevComponents.DotNetBar.LabelX labelX1;
        private System.Windows.Forms.Label labelEnvironment;
        private System.Windows.Forms.TextBox textBoxEsxHost;
        private System.Windows.Forms.TextBox textBoxIdentifier;
        private System.Windows.Forms.Label labelIdentifier;
    }
}
