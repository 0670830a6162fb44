/*
 * Opens a URL or file with its shell-associated program, with no error dialog, swallowing any
 * failure to start it and then closing the Process object.
 */
using System;
using System.Windows.Forms;
using System.Diagnostics;

namespace CommonHelper.Helper
{
    public class StartProcess
    {
        public static void StartUrlProcess(string url)
        {
            Process proc = null;
            try
            {
                proc = new Process();
                proc.StartInfo.ErrorDialog = false;
                proc.StartInfo.FileName = url;
                proc.StartInfo.UseShellExecute = true;
                proc.StartInfo.CreateNoWindow = true;
                proc.Start();
            }
            catch (Exception)
            {
            }
            finally 
            {
                proc.Close();
            }
        }
    }
}
