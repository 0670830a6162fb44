// Stand-in for prileno.SshLib.SshExecutor, the maker's SSH command library (outside code that no registry serves),
// built on SSH.NET: runs one command over SSH 2 with a password logon and hands its output to the caller.
using System;
using Renci.SshNet;

namespace prileno.SshLib
{
    public delegate void OutputReceivedHandler(string output);

    public class SshExecutor
    {
        private readonly OutputReceivedHandler m_Output;

        public SshExecutor(OutputReceivedHandler output)
        {
            m_Output = output;
        }

        /// <summary>
        /// Runs the command on the host; its output and error output go to the handler. Throws when
        /// the host can't be reached, refuses the logon or the command ends with a non-zero status.
        /// </summary>
        public void ExecuteSSHv2(string host, string user, string password, string command, int port)
        {
            KeyboardInteractiveAuthenticationMethod keyboard = new KeyboardInteractiveAuthenticationMethod(user);
            keyboard.AuthenticationPrompt += (sender, e) =>
            {
                foreach (Renci.SshNet.Common.AuthenticationPrompt prompt in e.Prompts)
                    prompt.Response = password;
            };
            using (SshClient client = new SshClient(new ConnectionInfo(host, port, user, new PasswordAuthenticationMethod(user, password ?? string.Empty), keyboard)))
            {
                client.Connect();
                using (SshCommand cmd = client.RunCommand(command))
                {
                    if (m_Output != null)
                    {
                        if (!string.IsNullOrEmpty(cmd.Result)) m_Output(cmd.Result);
                        if (!string.IsNullOrEmpty(cmd.Error)) m_Output(cmd.Error);
                    }
                    if (cmd.ExitStatus != 0)
                        throw new InvalidOperationException(string.Format("'{0}' ended with status {1}.", command, cmd.ExitStatus));
                }
            }
        }
    }
}
