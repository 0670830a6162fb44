using System;

namespace CloudAdminCommon.DataObjects
{
    /// <summary>
    /// Display page of a connection: place, monitor, resolution and tab colour (hex, empty = none).
    /// </summary>
    [Serializable]
    public class DisplayProperties : ICloneable
    {
        public ConnectionPlace ConnectionPlace = ConnectionPlace.Tab;
        public bool ShowInTab = true;
        public bool AutoSize = true;
        public int Monitor = -1;
        public int ResolutionX = 1024;
        public int ResolutionY = 768;
        public string TabColor = string.Empty;

        public object Clone()
        {
            return MemberwiseClone();
        }
    }
}
