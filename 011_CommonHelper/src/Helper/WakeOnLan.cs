using System;
using System.Net;
using System.Net.Sockets;

namespace CommonHelper.Helper
{
    /// <summary>
    /// Summary description for WakeOnLan.
    /// </summary>
    public class WakeOnLan
    {

        #region variables

        private IPEndPoint m_ippMyPoint;
        private byte[] m_bytMacAddress;
        private byte[] m_bytMagicPacketPayload;
        private IPAddress m_ipaBroadcast = IPAddress.Broadcast;
        private int m_bytPortAddr = 7; // Port 7

        private const short HEADER = 6;
        private const short BYTELENGHT = 6;
        private const short MAGICPACKETLENGTH = 16;
        #endregion variables

        #region constructors
        /// <summary>
        /// Constructor adds magic packet capabilities to an existing network object.
        /// </summary>
        /// <param name="MacAddress">The MAC address</param>
        public WakeOnLan(string MacAddress)
        {
            // Passing 0 keeps the default port and an empty gateway selects the limited broadcast
            // address, so this is the same as a broadcast to port 7.
            Start(MacAddress, 0, "");
        }


        /// <summary>
        /// Constructor adds magic packet capabilities to an existing network object.
        /// </summary>
        /// <param name="MacAddress">The MAC address</param>
        /// <param name="PortNumber">The port number </param>
        public WakeOnLan(string MacAddress, int PortNumber)
        {
            // An empty gateway string means the packet is broadcast instead of sent to one
            // address.
            Start(MacAddress, PortNumber, "");
        }

        /// <summary>
        /// Constructor adds magic packet capabilities to an existing network object.
        /// </summary>
        /// <param name="MacAddress">The MAC address</param>
        /// <param name="PortNumber">The port number </param>
        /// <param name="GatewayAddress">The gateway address</param>
        public WakeOnLan(string MacAddress, int PortNumber, string GatewayAddress)
        {
            Start(MacAddress, PortNumber, GatewayAddress);

        }
        #endregion constructors

        /// <summary>
        /// The MAC is converted and the payload built before the endpoint is set, so a bad MAC
        /// throws before any endpoint exists.
        /// </summary>
        private void Start(string MacAddress, int PortNumber, string GatewayAddress)
        {

            // Convert MAC address
            m_bytMacAddress = Mac2Byte(MacAddress.Replace(":", "").Replace("-", ""));

            // Create magic packet 
            m_bytMagicPacketPayload = CreatePayload(m_bytMacAddress);

            // Zero or a negative port keeps the default of 7 instead of failing.
            if (PortNumber > 0) m_bytPortAddr = PortNumber;

            // A non-empty gateway must parse as an IP address, or IPAddress.Parse throws a
            // FormatException.
            if (string.IsNullOrEmpty(GatewayAddress))
            {
                //The Broadcast IP 
                m_ippMyPoint = new IPEndPoint(m_ipaBroadcast, m_bytPortAddr);
            }
            else
            {
                //The gateway IP 
                m_ippMyPoint = new IPEndPoint(IPAddress.Parse(GatewayAddress), m_bytPortAddr);
            }

        }

        /// <summary>
        /// Create Magic Packet
        /// 
        /// A magic packet is a packet that can be used to power on a sleeping machine 
        /// that is running WOL. The LAN card listens for this packet and then starts the 
        /// computer's power supply. The power up process is the same as if you were to actually 
        /// push the power button on the front of the computer. Most new computers, as well as 
        /// those with an Intel AMT implementation that supports WOL, will support this feature. 
        /// Note that in order to "power off" a machine to support the power on capability, the 
        /// computer's power supply remains on, and it is in a "standby" mode. 
        /// 
        /// What's in a Magic Packet:
        /// 
        /// FF FF FF FF FF FF + [target mac address] * 16
        /// 
        /// In other words, a magic packet consists of 6 bytes of 255 (FF in hex) followed by the 
        /// targeted machine's MAC address, repeated 16 times.
        /// 
        /// </summary>
        /// <param name="bytMacAddress">MAC address as a 6 byte array</param>
        /// <returns></returns>
        private byte[] CreatePayload(byte[] bytMacAddress)
        {
            // 6 header bytes plus 16 copies of a 6-byte MAC gives 6 + 16 * 6 = 102 bytes.
            byte[] magicPacket = new byte[102];

            //Creating the Header 
            for (int i = 0; i < HEADER; i++)
                magicPacket[i] = Byte.Parse("FF", System.Globalization.NumberStyles.HexNumber);

            //Creating the payloud  
            for (int i = 0; i < MAGICPACKETLENGTH; i++)
                for (int j = 0; j < BYTELENGHT; j++)
                    magicPacket[i * BYTELENGHT + j + HEADER] = bytMacAddress[j];

            // Bytes 0-5 are 0xFF and bytes 6-101 hold the MAC 16 times, so MAC copy i starts at
            // byte 6 + i * 6.
            return magicPacket;
        }

        /// <summary>
        /// Coverts a MAC address as a string to 6 byte array
        /// </summary>
        /// <param name="strMacAddress">MAC address as a string. Should be in the form 123456abcdef</param>
        /// <returns>The MAC address as byte array; throws System.ArgumentException if MAC address is invalid</returns>
        private byte[] Mac2Byte(string strMacAddress)
        {
            //Remove any invalid characters first
            strMacAddress = System.Text.RegularExpressions.Regex.Replace(strMacAddress, @"[^0-9A-Fa-f]", string.Empty);

            // Check that MAC address consists of 12 hex characters
            if (strMacAddress.Length != 12)
            {
                // The length is checked only after non-hex characters are removed, so separators
                // of any kind are accepted as long as 12 hex digits remain.
                throw new ArgumentException("Mac address must be " + 12.ToString() + " digits of 0-9, A-F, a-f characters in length.");
            }

            // Convert mac adress to byte array
            byte[] macAddress = new byte[6];

            // Each pair of hex characters becomes one byte, for example "0A1B2C3D4E5F" gives 0x0A,
            // 0x1B, 0x2C, 0x3D, 0x4E, 0x5F.
            for (int i = 0; i < macAddress.Length; i++)
            {
                string temp = strMacAddress.Substring(i * 2, 2);
                macAddress[i] = Byte.Parse(temp, System.Globalization.NumberStyles.HexNumber);
            }

            return macAddress;

        }

        /// <summary>Send the packet</summary>
        /// <returns>true if bytes were sent, false otherwise.</returns>
        public bool WakeUp()
        {
            // Sending to the broadcast address from a UDP socket may need SO_BROADCAST on some
            // systems, so this socket sets it.
            int sentBytes;
            Socket sckSender = null;

            try
            {
                //using the same UDP Client as the sender 
                sckSender = new Socket(m_ippMyPoint.AddressFamily, SocketType.Dgram, ProtocolType.Udp);
                sckSender.EnableBroadcast = true;
                // Connect on a datagram socket only fixes the default destination, so it succeeds
                // even when no host answers.
                sckSender.Connect(m_ippMyPoint);
                sentBytes = sckSender.Send(m_bytMagicPacketPayload, 0, m_bytMagicPacketPayload.Length, SocketFlags.None);
                return (sentBytes > 0);
            }
            finally
            {
                // The socket is closed only when Connected is true, so a socket whose Connect
                // failed is left for the garbage collector.
                if (sckSender != null && sckSender.Connected)
                    sckSender.Close();
            }
        }

        #region SendWakeOnLan
        /// <summary>
        /// Send Wake On Lan
        /// </summary>
        /// <param name="macAddress">Enter MAC Address without ":"</param>
        public static bool SendWakeOnLan(string macAddress)
        {
            // If the address is not exactly 12 characters the method returns false and nothing is
            // sent.
            byte[] macBytes = new byte[6];

            if (macAddress.Length == 12) // only a MAC address of 12 characters is converted
            {
                // Any non-hex pair makes the method return false before anything is sent.
                try // try to convert MAC address to bytes
                {
                    for (int i = 0; i < 6; i++)
                    {
                        macBytes[i] = byte.Parse(macAddress.Substring(i * 2, 2), System.Globalization.NumberStyles.HexNumber);
                    }
                }
                catch (Exception) // if bytes couldn't be generated
                {
                    return false; // bytes couldn't be generated
                }
            }
            else
            {
                return false;
            }
            // The UdpClient is never closed or disposed here.
            UdpClient client = new UdpClient();
            // This always broadcasts to UDP port 40000, whatever the instance settings are.
            client.Connect(IPAddress.Broadcast, 40000); // Use Broadcast 

            // create the actual packet
            byte[] packet = new byte[17 * 6];
            // 17 * 6 = 102 bytes: one 6-byte 0xFF header block followed by 16 MAC blocks.
            for (int i = 0; i < 6; i++)
                packet[i] = 0xFF;

            // The loop starts at 1 so that copy i starts at byte i * 6, right after the header.
            for (int i = 1; i <= 16; i++)
            {
                // append the MAC address 16 times
                for (int j = 0; j < 6; j++)
                    packet[i * 6 + j] = macBytes[j];
            }

            client.Send(packet, packet.Length); // send the packet

            // True only means Send returned; UDP gives no sign that the target received the packet
            // or woke up.
            return true; //i.e. they did seem to send, so to speak
        }

        #endregion
    }
}
