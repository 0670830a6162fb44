// Stand-in for System.Management.Automation (Windows PowerShell 5.1) remoting: runspace pools and runspaces that
// "connect" to an SCVMM server of the in-memory model (ScvmmStandIn.ScvmmServer) named by the WSMan address, and a
// PowerShell object that runs its scripts there.
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Management.Automation.Runspaces;
using ScvmmStandIn;

namespace System.Management.Automation.Runspaces
{
    public enum AuthenticationMechanism { Default, Basic, Negotiate, NegotiateWithImplicitCredential, Credssp, Digest, Kerberos }

    public enum RunspacePoolState { BeforeOpen, Opening, Opened, Closed, Closing, Broken, Disconnecting, Disconnected, Connecting }

    public enum RunspaceState { BeforeOpen, Opening, Opened, Closed, Closing, Broken, Disconnecting, Disconnected, Connecting }

    public abstract class RunspaceConnectionInfo
    {
        public abstract string ComputerName { get; }
        public PSCredential Credential { get; protected set; }
        public AuthenticationMechanism AuthenticationMechanism { get; set; }
    }

    public sealed class WSManConnectionInfo : RunspaceConnectionInfo
    {
        public WSManConnectionInfo(Uri uri, string shellUri, PSCredential credential)
        {
            ConnectionUri = uri;
            ShellUri = shellUri;
            Credential = credential;
        }

        public Uri ConnectionUri { get; }
        public string ShellUri { get; }
        public override string ComputerName => ConnectionUri.Host;
        public int Port => ConnectionUri.Port;
        public AuthenticationMechanism ProxyAuthentication { get; set; }
    }

    public sealed class RunspacePoolStateInfo
    {
        internal RunspacePoolStateInfo(RunspacePoolState state) { State = state; }
        public RunspacePoolState State { get; }
    }

    public sealed class RunspaceStateInfo
    {
        internal RunspaceStateInfo(RunspaceState state) { State = state; }
        public RunspaceState State { get; }
    }

    /// <summary>What a pool and a single runspace share: the connection, its state and the remote session.</summary>
    public abstract class RemoteSessionBase
    {
        private readonly RunspaceConnectionInfo m_connection;
        internal ScvmmSession Session;
        internal RunspacePoolState PoolState = RunspacePoolState.BeforeOpen;

        internal RemoteSessionBase(RunspaceConnectionInfo connection) { m_connection = connection; }

        public void Open()
        {
            PoolState = RunspacePoolState.Opening;
            try
            {
                Session = ScvmmServer.Connect(m_connection.ComputerName, m_connection.Credential);
                PoolState = RunspacePoolState.Opened;
            }
            catch
            {
                PoolState = RunspacePoolState.Broken;
                throw;
            }
        }

        public void Close()
        {
            Session = null;
            PoolState = RunspacePoolState.Closed;
        }

        public void Dispose() => Close();
    }

    public sealed class RunspacePool : RemoteSessionBase, IDisposable
    {
        internal RunspacePool(int minRunspaces, int maxRunspaces, RunspaceConnectionInfo connection) : base(connection)
        {
            if (minRunspaces < 1 || maxRunspaces < minRunspaces) throw new ArgumentException("The runspace pool needs 1 <= min <= max runspaces.");
        }

        public RunspacePoolStateInfo RunspacePoolStateInfo => new RunspacePoolStateInfo(PoolState);
    }

    public sealed class Runspace : RemoteSessionBase, IDisposable
    {
        internal Runspace(RunspaceConnectionInfo connection) : base(connection) { }

        public RunspaceStateInfo RunspaceStateInfo => new RunspaceStateInfo((RunspaceState)(int)PoolState);
    }

    public static class RunspaceFactory
    {
        public static RunspacePool CreateRunspacePool(int minRunspaces, int maxRunspaces, RunspaceConnectionInfo connectionInfo)
            => new RunspacePool(minRunspaces, maxRunspaces, connectionInfo);

        public static Runspace CreateRunspace(RunspaceConnectionInfo connectionInfo) => new Runspace(connectionInfo);
    }
}

namespace System.Management.Automation
{
    public sealed class PSCommand
    {
        internal readonly List<string> Scripts = new List<string>();

        public PSCommand AddScript(string script)
        {
            Scripts.Add(script);
            return this;
        }

        public void Clear() => Scripts.Clear();
    }

    public sealed class PowerShell : IDisposable
    {
        private PowerShell() { }

        public static PowerShell Create() => new PowerShell();

        public PSCommand Commands { get; set; } = new PSCommand();
        public RunspacePool RunspacePool { get; set; }
        public Runspace Runspace { get; set; }

        /// <summary>
        /// The added scripts form one pipeline whose output is that of the last; they run in one scope. A failing
        /// command stops the pipeline and comes back as a RemoteException carrying its error record.
        /// </summary>
        public Collection<PSObject> Invoke()
        {
            RemoteSessionBase target = (RemoteSessionBase)RunspacePool ?? Runspace;
            if (target == null || target.PoolState != RunspacePoolState.Opened || target.Session == null)
                throw new InvalidRunspacePoolStateException("The runspace pool is not open.");
            return target.Session.Invoke(Commands.Scripts);
        }

        public void Dispose() { }
    }
}
