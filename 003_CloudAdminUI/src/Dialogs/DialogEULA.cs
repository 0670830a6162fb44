using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using DevComponents.DotNetBar;

namespace CloudAdminUI.Dialogs
{
    /// <summary>
    /// Shows the end user license agreement that ships beside the program (EULA.rtf or EULA.txt).
    /// </summary>
    public class DialogEULA : Office2007Form
    {
        private RichTextBox richTextBoxEula;
        private ButtonX buttonXClose;

        public DialogEULA()
        {
            InitializeComponent();
            this.Text = Properties.Resources.DialogEula_Title;
            buttonXClose.Text = CloudAdminResources.Resources.ButtonClose;
            LoadEula();
        }

        private void InitializeComponent()
        {
            this.richTextBoxEula = new RichTextBox();
            this.buttonXClose = new ButtonX();
            this.SuspendLayout();
            this.richTextBoxEula.Location = new Point(12, 12);
            this.richTextBoxEula.Size = new Size(560, 380);
            this.richTextBoxEula.ReadOnly = true;
            this.richTextBoxEula.BackColor = SystemColors.Window;
            this.richTextBoxEula.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.buttonXClose.DialogResult = DialogResult.Cancel;
            this.buttonXClose.Location = new Point(497, 400);
            this.buttonXClose.Size = new Size(75, 23);
            this.buttonXClose.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.AcceptButton = this.buttonXClose;
            this.CancelButton = this.buttonXClose;
            this.ClientSize = new Size(584, 435);
            this.Controls.AddRange(new Control[] { richTextBoxEula, buttonXClose });
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.ResumeLayout(false);
        }

        private void LoadEula()
        {
            string rtf = Path.Combine(Application.StartupPath, "EULA.rtf");
            string txt = Path.Combine(Application.StartupPath, "EULA.txt");
            if (File.Exists(rtf))
                richTextBoxEula.LoadFile(rtf, RichTextBoxStreamType.RichText);
            else if (File.Exists(txt))
                richTextBoxEula.Text = File.ReadAllText(txt);
        }
    }
}
