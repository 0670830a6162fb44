using System;

namespace PlugInVNC.DataObjects
{
    /// <summary>
    /// Connection settings of a VNC connection: port, logon, encoding and proxy. The proxy credentials are a
    /// reference to a credentials item (Guid.Empty = none).
    /// </summary>
    public class VNCConnectionProperties : ICloneable
    {
        public string Port = "5900";
        public VNCAuthenticationTypes AuthenticationMode = VNCAuthenticationTypes.VNC;
        public VNCEncodingTypes Encoding = VNCEncodingTypes.HEXTILE;
        public bool CopyRect = false;
        public bool SharedConnection = false;
        public VNCProxyTypes ProxyType = VNCProxyTypes.None;
        public string ProxyIP = string.Empty;
        public int ProxyPort;
        public Guid ProxyCredentialsId = Guid.Empty;

        public override bool Equals(object obj)
        {
            if (!(obj is VNCConnectionProperties))
                return false;

            VNCConnectionProperties vobj = (VNCConnectionProperties)obj;
            return
                string.Equals(Port, vobj.Port) &&
                AuthenticationMode.Equals(vobj.AuthenticationMode) &&
                Encoding.Equals(vobj.Encoding) &&
                CopyRect.Equals(vobj.CopyRect) &&
                SharedConnection.Equals(vobj.SharedConnection) &&
                ProxyType.Equals(vobj.ProxyType) &&
                string.Equals(ProxyIP, vobj.ProxyIP) &&
                ProxyPort.Equals(vobj.ProxyPort) &&
                ProxyCredentialsId.Equals(vobj.ProxyCredentialsId);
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
