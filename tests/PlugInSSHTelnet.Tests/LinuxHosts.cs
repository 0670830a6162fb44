using System;
using System.Diagnostics;
using System.IO;
using System.Net.Sockets;
using System.Threading;
using PlugInTests;

namespace PlugInSSHTelnet.Tests
{
    /// <summary>
    /// Debian's OpenSSH server and inetutils' telnetd (through systemd-socket-activate) on 127.0.0.1, started for the
    /// tests with their own configuration in a temporary folder. They let the test account log on; SSH commands given
    /// on the command line (such as reboot) are only written to Commands, an interactive session gets a shell.
    /// </summary>
    public class LinuxHosts : IDisposable
    {
        public const string User = "catest";
        public const string Password = "Ca-Test-7391";
        public readonly string Dir = Path.Combine(Path.GetTempPath(), "ssh-test-" + Guid.NewGuid().ToString("N"));
        public readonly int SshPort = PlugInTestHost.FreePort();
        public readonly int TelnetPort = PlugInTestHost.FreePort();
        private readonly Process m_Sshd, m_Telnetd;

        public LinuxHosts()
        {
            Directory.CreateDirectory(Dir);
            Run("id -u " + User + " >/dev/null 2>&1 || useradd -m -s /bin/sh " + User);
            Run("echo '" + User + ":" + Password + "' | chpasswd && mkdir -p /run/sshd && chmod 755 " + Dir);
            Run("ssh-keygen -q -t ed25519 -N '' -f " + Dir + "/hostkey");
            File.WriteAllText(Commands, string.Empty);
            Run("chmod 666 " + Commands);
            WriteScript("record.sh", "if [ -n \"$SSH_ORIGINAL_COMMAND\" ]; then echo \"$SSH_ORIGINAL_COMMAND\" >> " + Commands + "; exit 0; fi\nexec /bin/sh -i\n");
            WriteScript("login.sh", "exec runuser -u " + User + " -- /bin/sh -i\n");
            File.WriteAllText(Dir + "/sshd_config", string.Join("\n", "Port " + SshPort, "ListenAddress 127.0.0.1", "HostKey " + Dir + "/hostkey",
                "PidFile " + Dir + "/sshd.pid", "UsePAM no", "PasswordAuthentication yes", "KbdInteractiveAuthentication no", "AllowUsers " + User,
                "StrictModes no", "ForceCommand " + Dir + "/record.sh", ""));
            m_Sshd = Start("/usr/sbin/sshd", "-D -e -f " + Dir + "/sshd_config");
            m_Telnetd = Start("systemd-socket-activate", "-l 127.0.0.1:" + TelnetPort + " --inetd -a /usr/sbin/telnetd -h --exec-login=" + Dir + "/login.sh");
            WaitForPort(SshPort);
            WaitForPort(TelnetPort);
        }

        /// <summary>The commands the SSH server was asked to run, one a line.</summary>
        public string Commands { get { return Dir + "/commands.log"; } }

        private void WriteScript(string name, string body)
        {
            File.WriteAllText(Dir + "/" + name, "#!/bin/sh\n" + body);
            Run("chmod 755 " + Dir + "/" + name);
        }

        private static void Run(string command)
        {
            using (Process p = Process.Start(new ProcessStartInfo("/bin/sh", "-c \"" + command.Replace("\"", "\\\"") + "\"") { UseShellExecute = false }))
            {
                p.WaitForExit();
                if (p.ExitCode != 0) throw new InvalidOperationException(command + " failed with " + p.ExitCode);
            }
        }

        private static Process Start(string file, string args)
        {
            Process p = Process.Start(new ProcessStartInfo(file, args) { UseShellExecute = false, RedirectStandardError = true, RedirectStandardOutput = true });
            p.OutputDataReceived += delegate { };
            p.ErrorDataReceived += delegate { };
            p.BeginOutputReadLine();
            p.BeginErrorReadLine();
            return p;
        }

        private static void WaitForPort(int port)
        {
            for (int i = 0; i < 100; i++)
            {
                try { using (new TcpClient("127.0.0.1", port)) return; }
                catch (SocketException) { Thread.Sleep(100); }
            }
            throw new TimeoutException("nothing listens on port " + port);
        }

        public void Dispose()
        {
            foreach (Process p in new[] { m_Sshd, m_Telnetd })
            {
                try { p.Kill(); p.WaitForExit(5000); } catch (Exception) { }
            }
            Directory.Delete(Dir, true);
        }
    }
}
