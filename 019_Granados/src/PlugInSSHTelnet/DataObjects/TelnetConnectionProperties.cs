using System;

namespace PlugInSSHTelnet.DataObjects
{
    /// <summary>
    /// Settings of a Telnet connection: the port.
    /// </summary>
    public class TelnetConnectionProperties : ICloneable
    {
        public string Port = "23";
        // the PuTTY session of an imported 2012 connection (UpgradeHelper2012 TransformProps)
        public string PuTTYSession = string.Empty;

        public override bool Equals(object obj)
        {
            TelnetConnectionProperties cmp = obj as TelnetConnectionProperties;
            return cmp != null && string.Equals(Port, cmp.Port);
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
