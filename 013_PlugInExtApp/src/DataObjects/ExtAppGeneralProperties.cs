using System;

namespace PlugInExtApp.DataObjects
{
    /// <summary>
    /// How an external application is started; waits in seconds.
    /// </summary>
    [Serializable]
    public class ExtAppGeneralProperties : ICloneable
    {
        public string Filename = string.Empty;
        public string WorkingDir = string.Empty;
        public string Arguments = string.Empty;
        public bool UseShellExecute;
        public bool WaitForExit;
        public int WaitForExitMaximumWait = 15;
        /// <summary>
        /// Places the application's main window into the connection's tab.
        /// </summary>
        public bool TryToIntegrate;
        public int TryToIntegrateMinimumWait;
        public int TryToIntegrateMaximumWait = 15;

        public object Clone()
        {
            return MemberwiseClone();
        }
    }
}
