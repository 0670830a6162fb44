using System;

namespace PlugInSSHTelnet.DataObjects
{
    /// <summary>
    /// Settings of an SSH connection: port, compression, the PuTTY session to load and the session log.
    /// </summary>
    public class SSHConnectionProperties : ICloneable
    {
        public string Port = "22";
        public bool Compression;
        public string PuTTYSession = string.Empty;
        public string Logfile = string.Empty;
        public bool AppendLogFile;

        public override bool Equals(object obj)
        {
            SSHConnectionProperties cmp = obj as SSHConnectionProperties;
            return cmp != null && string.Equals(Port, cmp.Port) && Compression == cmp.Compression &&
                string.Equals(PuTTYSession, cmp.PuTTYSession) && string.Equals(Logfile, cmp.Logfile) && AppendLogFile == cmp.AppendLogFile;
        }

        public override int GetHashCode()
        {
            return Port == null ? 0 : Port.GetHashCode();
        }

        public object Clone()
        {
            return MemberwiseClone();
        }
    }
}
