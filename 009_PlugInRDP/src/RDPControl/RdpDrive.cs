namespace PlugInRDP.RDPControl
{
    /// <summary>
    /// A drive of the client computer that can be redirected to the remote session (the counterpart of RdpDevice).
    /// </summary>
    public class RdpDrive
    {
        private string m_name;
        private bool m_redirect;

        /// <summary>
        /// Takes a snapshot of the drive's name and redirection state; index is its position in the drive list.
        /// </summary>
        public RdpDrive(MSTSCLib.IMsRdpDrive drive, int index)
        {
            this.m_name = drive.Name;
            this.m_redirect = drive.RedirectionState;
        }

        public string Name
        {
            get { return m_name; }
        }

        public bool Redirect
        {
            get { return m_redirect; }
            set { m_redirect = value; }
        }
    }
}
