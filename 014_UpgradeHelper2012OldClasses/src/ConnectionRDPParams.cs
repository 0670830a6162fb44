using System;

namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// Holds RDP connection protocol-specific settings
    /// <remarks>This is a value-only class, used to move setting values between functions, etc</remarks>
    /// </summary>

    public class ConnectionRDPParams : ICloneable
    {
        /// <summary>
        /// The port is kept as a string; Equals compares every public field by reflection, so added
        /// fields take part in equality.
        /// </summary>
        public string Port = "3389";
        public bool Compression = true;
        public bool Console = false;
        public bool Printer = false;
        public bool Serial = false;
        public bool LocalDrives = false;
        public bool PlugAndPlayDevices = false;
        // Not the best place for this option
        // but it doesn't really belong anywhere else
        public bool SmartCard = false;
        public bool ClipBoard = true;
        public bool EnableDesktopComposition = true;
        public bool DesktopBackground = true;
        public bool WindowDrag = true;
        public bool Themes = true;
        public bool BitmapCaching = true;
        public bool SmartSizing = true;
        public bool DisplayConnectionBar = true;
        public bool EnableFontSmoothing = false;
        public RDPRemoteAudioPlayback RemoteAudioPlayback = RDPRemoteAudioPlayback.Redirect;
        public RDPRemoteAudioRecording RemoteAudioRecording = RDPRemoteAudioRecording.DoNotRecord;
        public RDPKeyboardMode KeyboardMode = RDPKeyboardMode.OnlyInFullScreen;
        public RDPColorDepth ColorDepth = RDPColorDepth.ColorDepth16bpp;
        public bool ReconnectIfDropped = true;
        public bool UseMultimon = false;
        public bool DisableCredSspSupport = false;
        public bool DirectX = false;

        public ConnectionRDPParams() { }

        public object Clone()
        {
            // Returns shallow copy since all member fields are simple value types
            return this.MemberwiseClone();
        }

        /// <summary>
        /// Determines whether the specified Object is equal to the current Object.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (!(obj is ConnectionRDPParams))
                return false;

            System.Reflection.FieldInfo[] fieldInfoList = typeof(ConnectionRDPParams).GetFields();
            foreach (System.Reflection.FieldInfo fieldInfo in fieldInfoList)
                if (!fieldInfo.GetValue(this).Equals(fieldInfo.GetValue(obj)))
                    return false;

            return true;
        }

        /// <summary>
        /// Hashes Port only, so it follows Equals.
        /// </summary>
        public override int GetHashCode()
        {
            return Port == null ? 0 : Port.GetHashCode();
        }
    }
}
