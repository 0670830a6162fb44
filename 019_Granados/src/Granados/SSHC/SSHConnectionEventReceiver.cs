/*
 * Connection-level callbacks for debug, ignored and unknown messages, errors, closure and
 * authentication prompts, plus the hooks that approve and establish forwarded channels.
 */
using System;
using Granados.PKI;

namespace Granados.SSHC
{

    public interface ISSHConnectionEventReceiver
    {
        void OnDebugMessage(bool always_display, byte[] msg);
        void OnIgnoreMessage(byte[] msg);
        void OnUnknownMessage(byte type, byte[] data);
        void OnError(Exception error, string msg);
        void OnConnectionClosed();
        void OnAuthenticationPrompt(string[] prompts);
        /// <summary>
        /// The returned struct's allowed flag decides the request, with a reason code and message
        /// and the receiver for the new channel.
        /// </summary>
        PortForwardingCheckResult CheckPortForwardingRequest(string remote_host, int remote_port, string originator_ip, int originator_port);
        void EstablishPortforwarding(ISSHChannelEventReceiver receiver, SSHChannel channel);
    }

    public enum AuthenticationType
    {
        PublicKey = 2,
        Password = 3,
        KeyboardInteractive = 4
    }

    public enum AuthenticationResult
    {
        Success,
        Failure,
        Prompt
    }

    /// <summary>
    /// The callback gets the connection's details and answers with a single yes or no.
    /// </summary>
    public delegate bool HostKeyCheckCallback(SSHConnectionInfo connectionInfo);
}
