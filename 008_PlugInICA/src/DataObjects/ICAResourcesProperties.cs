using System;

namespace PlugInICA.DataObjects
{
    /// <summary>
    /// Local resources handed to an ICA session.
    /// </summary>
    [Serializable]
    public class ICAResourcesProperties : ICloneable
    {
        public ICAAudioTypes Audio;
        public bool LocalDrives;
        public bool Printer;
        public bool LPTPort;
        public bool COMPort;

        public object Clone()
        {
            return MemberwiseClone();
        }
    }
}
