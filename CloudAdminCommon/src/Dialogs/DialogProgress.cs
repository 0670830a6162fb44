using System.ComponentModel;
using System.Windows.Forms;

namespace CloudAdminCommon.Dialogs
{
    /// <summary>
    /// Shows the progress of a background job; Cancel asks the assigned worker to stop.
    /// </summary>
    public class DialogProgress : DialogBase
    {
        private Label m_Text;
        private ProgressBar m_Progress;

        public DialogProgress() : base("Please wait")
        {
            m_Text = AddRow(string.Empty, new Label { AutoSize = false, Height = 32 });
            m_Progress = AddRow(string.Empty, new ProgressBar { Minimum = 0, Maximum = 100 });
            m_ButtonOk.Visible = false;
            m_ButtonCancel.DialogResult = DialogResult.None;
            m_ButtonCancel.Click += delegate
            {
                if (AssignedBackgroundWorker != null && AssignedBackgroundWorker.WorkerSupportsCancellation)
                    AssignedBackgroundWorker.CancelAsync();
            };
        }

        public BackgroundWorker AssignedBackgroundWorker { get; set; }

        public void SetProgress(string text, int percent)
        {
            m_Text.Text = text;
            m_Progress.Value = System.Math.Max(0, System.Math.Min(100, percent));
        }
    }
}
