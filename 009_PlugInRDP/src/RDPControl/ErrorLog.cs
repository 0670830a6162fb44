namespace PlugInRDP.RDPControl
{
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// The errors RdpControl met while it set up or drove the client, in order. Nothing is shown; a caller may read
    /// them through RdpControl.ErrorLog.
    /// </summary>
    public class ErrorLog
    {
        private readonly List<string> m_errors = new List<string>();

        public void AddError(string message, Exception ex)
        {
            m_errors.Add(ex == null ? message : message + ": " + ex.GetType().Name + ": " + ex.Message);
        }

        public List<string> Errors
        {
            get { return m_errors; }
        }
    }
}
