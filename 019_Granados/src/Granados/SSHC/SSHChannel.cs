/*
 * Names the channel kinds and the callbacks a channel's owner implements, and defines the result
 * returned when checking a port-forwarding request.
 */
using System;
using System.Net.Sockets;

using Granados.PKI;

namespace Granados.SSHC
{
    /// <summary>
    /// Channel apis
    /// </summary>
    public enum ChannelType
    {
        Session,
        Shell,
        ForwardedLocalToRemote,
        ForwardedRemoteToLocal
    }

    public interface ISSHChannelEventReceiver
    {
        void OnData(byte[] data, int offset, int length);
        /// <summary>
        /// Extended data comes as a whole array tagged with a numeric type, unlike OnData, which
        /// gets a range within a buffer.
        /// </summary>
        void OnExtendedData(int type, byte[] data);
        void OnChannelClosed();
        void OnChannelEOF();
        void OnChannelError(Exception error, string msg);
        void OnChannelReady();
        void OnMiscPacket(byte packet_type, byte[] data, int offset, int length);
    }

    public struct PortForwardingCheckResult
    {
        public bool allowed;
        public int reason_code;
        public string reason_message;
        public ISSHChannelEventReceiver channel;
    }
}
