// Part of the System.Management.Automation stand-in: the SCVMM server that the remote runspaces reach. An in-memory
// model (hosts, virtual machines with their state, templates, library, logical and VM networks, jobs) that a test or
// a settings file fills, and the virtualmachinemanager cmdlets that the connector's scripts use, working on it.
// SCVMM errors carry their number in brackets at the end, "... (2915)": 2915 object not found, 1730 action not allowed
// in the machine's state, 1604 server not reachable under that name, 406 parameter missing.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Management.Automation;
using System.Xml.Linq;

namespace ScvmmStandIn
{
    public sealed class ScvmmServer
    {
        private static readonly Dictionary<string, ScvmmServer> s_servers = new Dictionary<string, ScvmmServer>(StringComparer.OrdinalIgnoreCase);
        private static bool s_settingsRead;
        private readonly Dictionary<string, List<PSObject>> m_objects = new Dictionary<string, List<PSObject>>(StringComparer.OrdinalIgnoreCase);
        internal readonly Dictionary<PSObject, KeyValuePair<DateTime, Action>> PendingJobs = new Dictionary<PSObject, KeyValuePair<DateTime, Action>>();

        private ScvmmServer(string name, string userName, string password)
        {
            Name = name;
            UserName = userName;
            Password = password;
        }

        public string Name { get; }
        /// <summary>The account that may connect; Nothing accepts any.</summary>
        public string UserName { get; }
        public string Password { get; }
        /// <summary>How long a job runs before its change is made; zero makes every job finish at once.</summary>
        public TimeSpan JobDuration { get; set; }

        // ------------------------------------------------------------ registry and settings

        public static ScvmmServer Add(string name, string userName = null, string password = null)
        {
            lock (s_servers) return s_servers[name] = new ScvmmServer(name, userName, password);
        }

        public static void Clear()
        {
            lock (s_servers) s_servers.Clear();
        }

        /// <summary>
        /// The settings file: the one named by SCVMM_STANDIN_SETTINGS, else scvmm-standin.xml beside this assembly.
        /// &lt;ScvmmStandIn&gt;&lt;Server Name= UserName= Password= JobDuration=&gt; holds elements Host, VM (Host=),
        /// Template, LibraryServer, LibraryShare (LibraryServer=), LogicalNetwork (Subnet=, VLanID=), VMNetwork
        /// (LogicalNetwork=), whose other attributes set the properties of the same names.
        /// </summary>
        public static void LoadSettings(string path)
        {
            foreach (XElement serverElement in XDocument.Load(path).Root.Elements("Server"))
            {
                ScvmmServer server = Add((string)serverElement.Attribute("Name"), (string)serverElement.Attribute("UserName"), (string)serverElement.Attribute("Password"));
                server.JobDuration = TimeSpan.FromSeconds((double?)serverElement.Attribute("JobDuration") ?? 0);
                foreach (XElement item in serverElement.Elements())
                    server.Add(item.Name.LocalName, item.Attributes().ToDictionary(a => a.Name.LocalName, a => (object)a.Value));
            }
        }

        public static ScvmmServer Find(string name)
        {
            lock (s_servers)
            {
                if (!s_settingsRead)
                {
                    s_settingsRead = true;
                    string path = Environment.GetEnvironmentVariable("SCVMM_STANDIN_SETTINGS");
                    if (string.IsNullOrEmpty(path)) path = Path.Combine(Path.GetDirectoryName(typeof(ScvmmServer).Assembly.Location), "scvmm-standin.xml");
                    if (File.Exists(path)) LoadSettings(path);
                }
                return s_servers.TryGetValue(name, out ScvmmServer server) ? server : null;
            }
        }

        internal static ScvmmSession Connect(string computerName, PSCredential credential)
        {
            ScvmmServer server = Find(computerName);
            if (server == null)
                throw new PSRemotingTransportException("Connecting to remote server " + computerName + " failed with the following error message : The WinRM client cannot process the request because the server name cannot be resolved.");
            string password = credential?.Password == null ? null : new System.Net.NetworkCredential(string.Empty, credential.Password).Password;
            if (server.UserName != null && (credential == null || !string.Equals(credential.UserName, server.UserName, StringComparison.OrdinalIgnoreCase) || password != server.Password))
                throw new PSRemotingTransportException("Connecting to remote server " + computerName + " failed with the following error message : Access is denied.");
            return new ScvmmSession(server, credential?.UserName ?? string.Empty);
        }

        // ------------------------------------------------------------ model

        public IList<PSObject> Objects(string kind)
        {
            if (!m_objects.TryGetValue(kind, out List<PSObject> list)) m_objects[kind] = list = new List<PSObject>();
            return list;
        }

        public PSObject Find(string kind, string nameOrId)
            => Objects(kind).FirstOrDefault(o => string.Equals(Prop(o, "Name") as string, nameOrId, StringComparison.OrdinalIgnoreCase) || Prop(o, "ID")?.ToString() == nameOrId);

        public PSObject AddHost(string name) => Add("Host", new Dictionary<string, object> { ["Name"] = name });

        public PSObject AddVM(string hostName, string name, string status = "PowerOff")
            => Add("VM", new Dictionary<string, object> { ["Host"] = hostName, ["Name"] = name, ["Status"] = status });

        public PSObject AddTemplate(string name) => Add("Template", new Dictionary<string, object> { ["Name"] = name });

        /// <summary>Adds an object of a kind with its usual properties; the given values (text is converted) override them.</summary>
        public PSObject Add(string kind, IDictionary<string, object> values, bool listed = true)
        {
            string name = values.TryGetValue("Name", out object n) ? n.ToString() : kind + (Objects(kind).Count + 1);
            var props = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase) { ["Name"] = name, ["ID"] = Guid.NewGuid(), ["Description"] = string.Empty };
            switch (kind.ToLowerInvariant())
            {
                case "host":
                    Set(props, "ComputerName", name, "ObjectType", "VMHost", "VirtualizationPlatform", "HyperV", "VMHostGroup", "All Hosts",
                        "VMPaths", new List<object> { @"C:\VMs" }, "TotalStorageCapacity", 500L << 30, "AvailableStorageCapacity", 300L << 30, "UsedStorageCapacity", 200L << 30,
                        "DiskVolumes", new List<object> { Item(@"C:\", "Capacity", 500L << 30, "FreeSpace", 300L << 30, "MountPoints", new List<object> { @"C:\" }, "VolumeLabel", "System") });
                    break;
                case "vm":
                case "template":
                    Set(props, "CPUCount", 2, "Memory", 2048, "OperatingSystem", "Windows Server 2019 Datacenter", "HasVMAdditions", true, "VMAddition", "10.0",
                        "VirtualNetworkAdapters", new List<object> { Nic() }, "VirtualHardDisks", new List<object> { Item(name + ".vhdx", "MaximumSize", 40L << 30, "Size", 10L << 30) },
                        "VirtualDVDDrives", new List<object> { Item("DVD", "Bus", 1, "LUN", 0, "Connection", "None") }, "VirtualCOMPorts", new List<object>(), "VirtualSCSIAdapters", new List<object>(),
                        "ObjectType", kind.ToLowerInvariant() == "vm" ? "VM" : "VMTemplate", "CreationTime", DateTime.Now);
                    if (kind.ToLowerInvariant() == "template") { Set(props, "Location", @"\\library\Templates\" + name, "HostName", null, "HostId", null); break; }
                    PSObject host = values.TryGetValue("Host", out object h) ? Find("Host", h.ToString()) : Objects("Host").FirstOrDefault();
                    if (host == null) throw new ArgumentException("The machine " + name + " needs a host of the model.");
                    Set(props, "ComputerName", name, "Status", "PowerOff", "HostName", Prop(host, "Name"), "HostId", Prop(host, "ID"), "HostType", "VMHost",
                        "Location", ((IList)Prop(host, "VMPaths"))[0] + "\\" + name, "TotalSize", 10L << 30, "PerfMemory", 0, "PerfCPUUtilization", 0, "MarkedAsTemplate", false, "VMId", Guid.NewGuid().ToString());
                    break;
                case "libraryshare":
                    Set(props, "Path", @"\\" + (values.TryGetValue("LibraryServer", out object ls) ? ls : "library") + @"\" + name);
                    break;
                case "logicalnetwork":
                    Set(props, "ObjectType", "LogicalNetwork", "NetworkVirtualizationEnabled", false, "IsLogicalNetworkDefinitionIsolated", false);
                    break;
                case "vmnetwork":
                    PSObject logical = Find("LogicalNetwork", values.TryGetValue("LogicalNetwork", out object ln) ? ln.ToString() : string.Empty);
                    Set(props, "ObjectType", "VMNetwork", "IsolationType", "NoIsolation", "LogicalNetwork", logical);
                    break;
            }
            foreach (var value in values)
            {
                if (value.Key == "Host" || value.Key == "LogicalNetwork" || value.Key == "Subnet" || value.Key == "VLanID") continue;
                props.TryGetValue(value.Key, out object old);
                props[value.Key] = old != null && value.Value is string text && !(old is string) ? (old is Guid ? Guid.Parse(text) : Convert.ChangeType(text, old.GetType())) : value.Value;
            }
            if (props.TryGetValue("IsolationType", out object isolation)) props["IsolationType"] = new PSObject(isolation.ToString());
            if (props.TryGetValue("Status", out object status)) props["StatusString"] = status;
            PSObject created = Bag(name, props);
            if (listed) Objects(kind).Add(created);
            if (kind.Equals("LogicalNetwork", StringComparison.OrdinalIgnoreCase))
                Objects("LogicalNetworkDefinition").Add(Item(name + "_0", "LogicalNetwork", created, "HostGroups", new List<object> { "All Hosts" },
                    "SubnetVLans", new List<object> { Item((values.TryGetValue("Subnet", out object sn) ? sn : "10.0.0.0/24").ToString(), "Subnet", (values.TryGetValue("Subnet", out object sn2) ? sn2 : "10.0.0.0/24").ToString(),
                        "VLanID", Convert.ToInt32(values.TryGetValue("VLanID", out object vl) ? vl : 0), "IsVLanEnabled", values.ContainsKey("VLanID"), "SupportsDHCP", true, "IsAssignedToVMSubnet", false) }));
            return created;
        }

        internal static object Prop(object item, string name) => Interpreter.MemberOf(item, name, null);

        internal static PSObject Bag(string name, IDictionary<string, object> props)
        {
            var bag = new PSObject(name);
            foreach (var p in props) bag.Properties.Add(new PSNoteProperty(p.Key, p.Value));
            return bag;
        }

        internal static PSObject Item(string name, params object[] pairs)
        {
            var props = new Dictionary<string, object> { ["Name"] = name, ["ID"] = Guid.NewGuid() };
            Set(props, pairs);
            return Bag(name, props);
        }

        private static void Set(IDictionary<string, object> props, params object[] pairs)
        {
            for (int i = 0; i < pairs.Length; i += 2) props[(string)pairs[i]] = pairs[i + 1];
        }

        private static readonly Random s_random = new Random();

        internal static PSObject Nic() => Item("Network Adapter", "SlotId", 0, "MACAddress", string.Format("00:15:5D:{0:X2}:{1:X2}:{2:X2}", s_random.Next(256), s_random.Next(256), s_random.Next(256)),
            "MACAddressType", "Dynamic", "VirtualNetworkAdapterType", "Synthetic", "IPv4AddressType", "Dynamic", "Description", string.Empty, "ObjectType", "VirtualNetworkAdapter");
    }

    /// <summary>One connection to the server: the account, its execution policy and the cmdlets.</summary>
    public sealed partial class ScvmmSession
    {
        private readonly ScvmmServer m_server;
        private readonly string m_user;
        private string m_executionPolicy = "RemoteSigned";

        internal ScvmmSession(ScvmmServer server, string user)
        {
            m_server = server;
            m_user = user;
        }

        internal Collection<PSObject> Invoke(IList<string> scripts)
        {
            lock (m_server)
            {
                try
                {
                    CompleteDueJobs();
                    var shell = new Interpreter(Lookup);
                    List<object> output = new List<object>();
                    foreach (string script in scripts) output = shell.Run(script);
                    return new Collection<PSObject>(output.Select(o => (PSObject)Remote(o, 0)).ToList());
                }
                catch (ScriptError e)
                {
                    throw new RemoteException(e.Message, new ErrorRecord(new RuntimeException(e.Message), e.ErrorId, null));
                }
            }
        }

        /// <summary>
        /// What the caller receives is a copy, as after remoting: collections come as PSObjects over an ArrayList, and
        /// objects deeper than three levels as their text.
        /// </summary>
        private static object Remote(object value, int depth)
        {
            if (value == null) return depth == 0 ? new PSObject(null) : null;
            object raw = Interpreter.Unwrap(value);
            if (raw is IEnumerable items && !(raw is string))
                return new PSObject(new ArrayList(items.Cast<object>().Select(i => Remote(i, depth + 1)).ToList()));
            if (!(value is PSObject ps)) return depth == 0 ? new PSObject(value) : value;
            if (depth > 3) return ps.ToString();
            var copy = new PSObject(ps.BaseObject);
            foreach (PSPropertyInfo p in ps.Properties) copy.Properties.Add(new PSNoteProperty(p.Name, Remote(p.Value, depth + 1)));
            return copy;
        }
    }
}
