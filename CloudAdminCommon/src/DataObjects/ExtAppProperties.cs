using System;

namespace CloudAdminCommon.DataObjects
{
    /// <summary>
    /// External application page; wait times in milliseconds.
    /// </summary>
    [Serializable]
    public class ExtAppProperties : ICloneable
    {
        public string Filename = string.Empty;
        public string Arguments = string.Empty;
        public string WorkingDir = string.Empty;
        public bool StartAsShellProcess;
        public bool TryToIntegrate;
        public bool WaitForExit;
        public int MinWaitTimeIntegrate;
        public int MaxWaitTimeIntegrate;
        public int MaxWaitTimeExit;

        public object Clone()
        {
            return MemberwiseClone();
        }
    }
}
