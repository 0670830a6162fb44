using System;
using System.IO;
using System.Windows.Forms;

namespace CloudAdminCommon.Dialogs
{
    /// <summary>
    /// Shows the command line that runs this sync unattended, ready to copy.
    /// </summary>
    public class SyncCommandLineInfo : DialogBase
    {
        public SyncCommandLineInfo(string syncType, Guid itemId) : base("Command line")
        {
            string program = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CloudAdminConsole.exe");
            string commandLine = string.Format("\"{0}\" /LoginSubmit /SyncAction:{1} /SyncId:{2} /SyncOutputFile:\"{3}\"",
                program, syncType, itemId, Path.Combine(Path.GetTempPath(), "sync_" + syncType + ".log"));
            AddRow("Command line:", new TextBox { Text = commandLine, ReadOnly = true, Multiline = true, Height = 60, Width = 420 }).Width = 420;
            m_ButtonCancel.Visible = false;
        }
    }
}
