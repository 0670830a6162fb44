using System.Windows.Forms;
using TD.SandDock;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// A dock window that can close itself with the Escape key while it floats.
    /// </summary>
    public class ExtendedDockWIndow : DockableWindow
    {
        public bool CloseOnEscapeWhenFloating { get; set; }

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            if (keyData == Keys.Escape && CloseOnEscapeWhenFloating && DockSituation == DockSituation.Floating)
            {
                Close();
                return true;
            }
            return base.ProcessCmdKey(ref msg, keyData);
        }
    }
}
