/*
 * Supplies 16x16 protocol images, building each from an icon resource on first read and caching it
 * in a static field, so later reads return the same shared Image instance.
 */
using System.Drawing;

namespace CloudAdminResources
{
    public class ProtocolImages
    {
        /// <summary>
        /// Each field stays null until its property is first read, and is never rebuilt once set.
        /// </summary>
        private static Image m_Rdp;
        private static Image m_Ica;
        private static Image m_Http;
        private static Image m_Vnc;
        private static Image m_Telnet;
        private static Image m_Ssh;
        private static Image m_ExtApp;
        private static Image m_VMware;

        public static Image RDP
        {
            // The Icon(Icon, Size) constructor picks the 16x16 version of the resource and
            // ToBitmap turns it into an Image; later reads skip both steps.
            get { return m_Rdp ?? (m_Rdp = new Icon(Icons.rdp, new Size(16,16)).ToBitmap()); }
        }

        public static Image Telnet
        {
            get { return m_Telnet ?? (m_Telnet = new Icon(Icons.telnet, new Size(16, 16)).ToBitmap()); }
        }

        public static Image ICA
        {
            get { return m_Ica ?? (m_Ica = new Icon(Icons.ica, new Size(16, 16)).ToBitmap()); }
        }

        public static Image VNC
        {
            get { return m_Vnc ?? (m_Vnc = new Icon(Icons.vnc, new Size(16, 16)).ToBitmap()); }
        }

        public static Image SSH
        {
            get { return m_Ssh ?? (m_Ssh = new Icon(Icons.ssh, new Size(16, 16)).ToBitmap()); }
        }

        public static Image HTTP
        {
            get { return m_Http ?? (m_Http = new Icon(Icons.http, new Size(16, 16)).ToBitmap()); }
        }
        
        public static Image ExtApp
        {
            get { return m_ExtApp ?? (m_ExtApp = new Icon(Icons.application, new Size(16, 16)).ToBitmap()); }
        }

        public static Image VMware
        {
            // VMware uses the users2 resource, not a resource named after it.
            get { return m_VMware ?? (m_VMware = new Icon(Icons.users2, new Size(16, 16)).ToBitmap()); }
        }
    }
}
