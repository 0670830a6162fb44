using System;
using System.Drawing;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using DevComponents.DotNetBar;

namespace CloudAdminUI.Dialogs
{
    /// <summary>
    /// Shows a message with its kind and the stack trace of the error behind it.
    /// </summary>
    public class ErrorDetailsDialog : Office2007Form
    {
        private LabelX labelXType;
        private TextBox textBoxMessage;
        private TextBox textBoxStacktrace;
        private ButtonX buttonXClose;
        private MessageTypes m_MessageType = MessageTypes.Error;

        public ErrorDetailsDialog()
        {
            InitializeComponent();
            this.Text = Properties.Resources.ErrorDetails_Title;
            buttonXClose.Text = CloudAdminResources.Resources.ButtonClose;
            MessageType = MessageTypes.Error;
        }

        private void InitializeComponent()
        {
            this.labelXType = new LabelX();
            this.textBoxMessage = new TextBox();
            this.textBoxStacktrace = new TextBox();
            this.buttonXClose = new ButtonX();
            this.SuspendLayout();
            this.labelXType.Location = new Point(12, 9);
            this.labelXType.Size = new Size(460, 20);
            this.labelXType.Font = new Font(this.Font, FontStyle.Bold);
            this.textBoxMessage.Location = new Point(12, 32);
            this.textBoxMessage.Size = new Size(460, 60);
            this.textBoxMessage.Multiline = true;
            this.textBoxMessage.ReadOnly = true;
            this.textBoxMessage.ScrollBars = ScrollBars.Vertical;
            this.textBoxMessage.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.textBoxStacktrace.Location = new Point(12, 98);
            this.textBoxStacktrace.Size = new Size(460, 160);
            this.textBoxStacktrace.Multiline = true;
            this.textBoxStacktrace.ReadOnly = true;
            this.textBoxStacktrace.WordWrap = false;
            this.textBoxStacktrace.ScrollBars = ScrollBars.Both;
            this.textBoxStacktrace.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.buttonXClose.DialogResult = DialogResult.Cancel;
            this.buttonXClose.Location = new Point(397, 266);
            this.buttonXClose.Size = new Size(75, 23);
            this.buttonXClose.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.AcceptButton = this.buttonXClose;
            this.CancelButton = this.buttonXClose;
            this.ClientSize = new Size(484, 301);
            this.Controls.AddRange(new Control[] { labelXType, textBoxMessage, textBoxStacktrace, buttonXClose });
            this.MinimizeBox = false;
            this.MaximizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.ResumeLayout(false);
        }

        /// <summary>
        /// The kind of message; its name is shown above the message.
        /// </summary>
        public MessageTypes MessageType
        {
            get { return m_MessageType; }
            set
            {
                m_MessageType = value;
                switch (value)
                {
                    case MessageTypes.Information: labelXType.Text = Properties.Resources.ErrorDetails_Information; break;
                    case MessageTypes.Warning: labelXType.Text = Properties.Resources.ErrorDetails_Warning; break;
                    case MessageTypes.Question: labelXType.Text = Properties.Resources.ErrorDetails_Question; break;
                    default: labelXType.Text = Properties.Resources.ErrorDetails_Error; break;
                }
            }
        }

        public string Message
        {
            get { return textBoxMessage.Text; }
            set { textBoxMessage.Text = value; }
        }

        public string Stacktrace
        {
            get { return textBoxStacktrace.Text; }
            set { textBoxStacktrace.Text = value; }
        }
    }
}
