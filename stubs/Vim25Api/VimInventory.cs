// Stand-in for a vSphere server behind the web-service proxy (Vim25Api): an in-memory inventory of managed
// objects (datacenters, folders, hosts, resource pools, datastores, networks, VMs with power state, guest info
// and snapshots, tasks, events, roles and permissions) that a test fills through the Add* methods, or that is
// read from a settings file Vim25Api.<server>.xml beside the program (see Load).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml;

namespace Vim25Api
{
    public class ManagedObject
    {
        public readonly ManagedObjectReference Ref;
        public readonly Dictionary<string, object> Props = new Dictionary<string, object>();
        public ManagedObject(string type, string value) { Ref = new ManagedObjectReference { type = type, Value = value }; }
        public object this[string path]
        {
            get { object v; return Props.TryGetValue(path, out v) ? v : null; }
            set { Props[path] = value; }
        }
    }

    public class VimInventory
    {
        static readonly Dictionary<string, VimInventory> servers = new Dictionary<string, VimInventory>(StringComparer.OrdinalIgnoreCase);
        readonly Dictionary<string, ManagedObject> objects = new Dictionary<string, ManagedObject>();
        int nextId = 1;
        internal readonly object Sync = new object();
        internal readonly List<ManagedObject> Tasks = new List<ManagedObject>();
        internal readonly List<Event> Events = new List<Event>();

        public string UserName;
        public string Password;
        public readonly ServiceContent Content;
        public ManagedObjectReference RootFolder { get { return Content.rootFolder; } }

        /// <summary>Makes the inventory answer for the server named in the service URL (host[:port]).</summary>
        public static void Register(string server, VimInventory inventory) { lock (servers) servers[server] = inventory; }

        internal static VimInventory Find(string url)
        {
            string server = new Uri(url).Authority;
            lock (servers)
            {
                VimInventory inv;
                if (servers.TryGetValue(server, out inv)) return inv;
                string file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Vim25Api." + server + ".xml");
                if (!File.Exists(file)) return null;
                inv = Load(file);
                servers[server] = inv;
                return inv;
            }
        }

        public VimInventory(string version)
        {
            Func<string, ManagedObjectReference> manager = t => Create(t, t, null, null).Ref;
            manager("ServiceInstance");
            Content = new ServiceContent
            {
                about = new AboutInfo { name = "VMware vCenter Server", version = version, apiVersion = version, fullName = "VMware vCenter Server " + version },
                rootFolder = Create("Folder", "group-d", "Datacenters", null).Ref,
                propertyCollector = manager("PropertyCollector"), sessionManager = manager("SessionManager"),
                authorizationManager = manager("AuthorizationManager"), customFieldsManager = manager("CustomFieldsManager"),
                eventManager = manager("EventManager"), alarmManager = manager("AlarmManager"), taskManager = manager("TaskManager"),
                storageResourceManager = manager("StorageResourceManager"),
            };
            Get(Content.rootFolder)["childType"] = new[] { "Folder", "Datacenter" };
            var auth = Get(Content.authorizationManager);
            auth["roleList"] = new AuthorizationRole[0];
            auth["permissions"] = new Permission[0];
            auth["description"] = new AuthorizationDescription { privilege = new ElementDescription[0], privilegeGroup = new ElementDescription[0] };
            Get(Content.taskManager)["description"] = new TaskDescription
            {
                methodInfo = new ElementDescription[0],
                state = Enum.GetNames(typeof(TaskInfoState)).Select(s => new ElementDescription { key = s, label = s, summary = s }).ToArray()
            };
            Get(Content.customFieldsManager)["field"] = new CustomFieldDef[0];
        }

        // ---- object store ----

        internal ManagedObject Create(string type, string prefix, string name, ManagedObjectReference parent)
        {
            var mo = new ManagedObject(type, prefix == type ? type : prefix + "-" + nextId++);
            objects[mo.Ref.Value] = mo;
            if (name != null) mo["name"] = name;
            if (parent != null)
            {
                mo["parent"] = parent;
                if (Get(parent).Ref.type == "Folder" || Get(parent).Ref.type == "StoragePod") Add(parent, "childEntity", mo.Ref);
            }
            return mo;
        }

        internal ManagedObject Find(ManagedObjectReference mor)
        {
            ManagedObject mo;
            return mor != null && mor.Value != null && objects.TryGetValue(mor.Value, out mo) && (mor.type == null || mor.type == mo.Ref.type || IsA(mo.Ref.type, mor.type)) ? mo : null;
        }

        /// <summary>The object, or a ManagedObjectNotFound fault for a reference the server does not hold.</summary>
        internal ManagedObject Get(ManagedObjectReference mor)
        {
            var mo = Find(mor);
            if (mo == null) throw new VimFaultException(new ManagedObjectNotFound { obj = mor }, "The object has already been deleted or has not been completely created");
            return mo;
        }

        internal void Remove(ManagedObjectReference mor)
        {
            var mo = Get(mor);
            foreach (var o in objects.Values.ToList())
                foreach (var key in o.Props.Keys.ToList())
                    if (o[key] is ManagedObjectReference[] list && list.Any(r => r.Value == mor.Value))
                        o[key] = list.Where(r => r.Value != mor.Value).ToArray();
            objects.Remove(mor.Value);
        }

        internal void Add(ManagedObjectReference owner, string path, ManagedObjectReference item)
        {
            var mo = Get(owner);
            var list = mo[path] as ManagedObjectReference[] ?? new ManagedObjectReference[0];
            mo[path] = list.Concat(new[] { item }).ToArray();
        }

        /// <summary>Type tests of the collector: a cluster is a compute resource, a vApp a resource pool, a pod a folder.</summary>
        internal static bool IsA(string type, string baseType)
        {
            if (type == baseType || baseType == "ManagedEntity") return true;
            switch (type)
            {
                case "ClusterComputeResource": return baseType == "ComputeResource";
                case "VirtualApp": return baseType == "ResourcePool";
                case "StoragePod": return baseType == "Folder";
                case "DistributedVirtualPortgroup": return baseType == "Network";
            }
            return false;
        }

        internal IEnumerable<ManagedObject> All { get { return objects.Values; } }

        internal ManagedObjectReference Ancestor(ManagedObjectReference mor, string type)
        {
            for (var cur = Find(mor); cur != null; cur = Find(cur["parent"] as ManagedObjectReference))
                if (cur.Ref.type == type) return cur.Ref;
            return null;
        }

        // ---- filling ----

        public ManagedObjectReference AddDatacenter(string name)
        {
            var dc = Create("Datacenter", "datacenter", name, RootFolder);
            foreach (var f in new[] { "vm", "host", "datastore", "network" })
            {
                var folder = Create("Folder", "group-" + f[0], f, dc.Ref);
                dc[f + "Folder"] = folder.Ref;
            }
            Get((ManagedObjectReference)dc["vmFolder"])["childType"] = new[] { "Folder", "VirtualMachine", "VirtualApp" };
            dc["datastore"] = new ManagedObjectReference[0];
            dc["network"] = new ManagedObjectReference[0];
            return dc.Ref;
        }

        public ManagedObjectReference VmFolder(ManagedObjectReference datacenter) { return (ManagedObjectReference)Get(datacenter)["vmFolder"]; }

        public ManagedObjectReference AddFolder(ManagedObjectReference parent, string name)
        {
            var folder = Create("Folder", "group-v", name, parent);
            folder["childType"] = Get(parent)["childType"];
            return folder.Ref;
        }

        /// <summary>A stand-alone host: its compute resource in the datacenter's host folder and its root resource pool.</summary>
        public ManagedObjectReference AddHost(ManagedObjectReference datacenter, string name)
        {
            var cr = Create("ComputeResource", "domain-s", name, (ManagedObjectReference)Get(datacenter)["hostFolder"]);
            var host = Create("HostSystem", "host", name, cr.Ref);
            var pool = Create("ResourcePool", "resgroup", "Resources", cr.Ref);
            cr["host"] = new[] { host.Ref };
            cr["resourcePool"] = pool.Ref;
            cr["environmentBrowser"] = new ManagedObjectReference { type = "EnvironmentBrowser", Value = "envbrowser-" + cr.Ref.Value };
            pool["owner"] = cr.Ref;
            pool["vm"] = new ManagedObjectReference[0];
            pool["resourcePool"] = new ManagedObjectReference[0];
            host["vm"] = new ManagedObjectReference[0];
            host["datastore"] = new ManagedObjectReference[0];
            host["summary"] = new HostListSummary { host = host.Ref, config = new HostConfigSummary { name = name, port = 443 }, hardware = new HostHardwareSummary { cpuMhz = 2400, numCpuCores = 4 } };
            return host.Ref;
        }

        public ManagedObjectReference AddDatastore(ManagedObjectReference host, string name, long capacity, long freeSpace)
        {
            var dcRef = Ancestor(host, "Datacenter");
            var ds = Create("Datastore", "datastore", name, (ManagedObjectReference)Get(dcRef)["datastoreFolder"]);
            ds["summary"] = new DatastoreSummary { datastore = ds.Ref, name = name, capacity = capacity, freeSpace = freeSpace, accessible = true, type = "VMFS", url = "ds:///vmfs/volumes/" + ds.Ref.Value + "/" };
            ds["info"] = new DatastoreInfo { name = name, freeSpace = freeSpace };
            ds["host"] = new[] { host };
            Add(host, "datastore", ds.Ref);
            Add(dcRef, "datastore", ds.Ref);
            return ds.Ref;
        }

        public ManagedObjectReference AddNetwork(ManagedObjectReference datacenter, string name)
        {
            var net = Create("Network", "network", name, (ManagedObjectReference)Get(datacenter)["networkFolder"]);
            net["summary"] = new NetworkSummary { network = net.Ref, name = name, accessible = true };
            Add(datacenter, "network", net.Ref);
            return net.Ref;
        }

        public ManagedObjectReference AddVM(ManagedObjectReference folder, ManagedObjectReference host, string name, VirtualMachinePowerState powerState)
        {
            var cr = (ManagedObjectReference)Get(host)["parent"];
            var pool = (ManagedObjectReference)Get(cr)["resourcePool"];
            var vm = Create("VirtualMachine", "vm", name, folder);
            var datastores = (ManagedObjectReference[])Get(host)["datastore"];
            string dsName = datastores.Length > 0 ? (string)Get(datastores[0])["name"] : "datastore1";
            vm["resourcePool"] = pool;
            vm["runtime"] = new VirtualMachineRuntimeInfo { host = host, powerState = powerState, maxMemoryUsage = 1024 };
            vm["config"] = new VirtualMachineConfigInfo
            {
                name = name, template = false, annotation = string.Empty, uuid = Guid.NewGuid().ToString(), guestId = "otherGuest",
                files = new VirtualMachineFileInfo { vmPathName = "[" + dsName + "] " + name + "/" + name + ".vmx" }, hardware = new VirtualHardware { device = new VirtualDevice[0] }
            };
            vm["summary"] = new VirtualMachineSummary
            {
                config = new VirtualMachineConfigSummary { numCpu = 1 }, quickStats = new VirtualMachineQuickStats(), storage = new VirtualMachineStorageSummary(),
                customValue = new CustomFieldValue[0], guest = new VirtualMachineGuestSummary { toolsStatus = VirtualMachineToolsStatus.toolsNotInstalled, toolsStatusSpecified = true }
            };
            vm["guest"] = new GuestInfo();
            vm["datastore"] = datastores.Take(1).ToArray();
            vm["network"] = new ManagedObjectReference[0];
            vm["triggeredAlarmState"] = new AlarmState[0];
            Add(host, "vm", vm.Ref);
            Add(pool, "vm", vm.Ref);
            return vm.Ref;
        }

        /// <summary>What the VM's tools report: the guest system, its host name and one address on one NIC.</summary>
        public void SetGuest(ManagedObjectReference vm, string guestFullName, string hostName, string ipAddress)
        {
            var mo = Get(vm);
            var summary = (VirtualMachineSummary)mo["summary"];
            summary.guest = new VirtualMachineGuestSummary { guestFullName = guestFullName, hostName = hostName, ipAddress = ipAddress, toolsStatusSpecified = true,
                toolsStatus = Runtime(mo).powerState == VirtualMachinePowerState.poweredOn ? VirtualMachineToolsStatus.toolsOk : VirtualMachineToolsStatus.toolsNotRunning };
            if (string.IsNullOrEmpty(ipAddress)) return;
            var network = ((ManagedObjectReference[])Get(Ancestor(vm, "Datacenter"))["network"]).FirstOrDefault();
            var nic = new VirtualE1000
            {
                key = 4000, macAddress = "00:50:56:00:00:" + (nextId++ % 256).ToString("x2"), addressType = "generated", deviceInfo = new Description { label = "Network adapter 1" },
                connectable = new VirtualDeviceConnectInfo { startConnected = true, connected = true },
                backing = network == null ? null : new VirtualEthernetCardNetworkBackingInfo { network = network, deviceName = (string)Get(network)["name"] }
            };
            var hardware = Config(mo).hardware;
            hardware.device = hardware.device.Concat(new VirtualDevice[] { nic }).ToArray();
            ((GuestInfo)mo["guest"]).net = new[] { new GuestNicInfo { deviceConfigId = nic.key, macAddress = nic.macAddress, connected = true, ipAddress = new[] { ipAddress },
                network = network == null ? null : (string)Get(network)["name"],
                ipConfig = new NetIpConfigInfo { ipAddress = new[] { new NetIpConfigInfoIpAddress { ipAddress = ipAddress, prefixLength = 24, origin = "dhcp", state = "preferred" } } } } };
        }

        internal static VirtualMachineRuntimeInfo Runtime(ManagedObject vm) { return (VirtualMachineRuntimeInfo)vm["runtime"]; }
        internal static VirtualMachineConfigInfo Config(ManagedObject vm) { return (VirtualMachineConfigInfo)vm["config"]; }
        internal static VirtualMachineSummary Summary(ManagedObject vm) { return (VirtualMachineSummary)vm["summary"]; }

        public void AddRole(int roleId, string name, params string[] privileges)
        {
            var auth = Get(Content.authorizationManager);
            auth["roleList"] = ((AuthorizationRole[])auth["roleList"]).Concat(new[] { new AuthorizationRole { roleId = roleId, name = name, privilege = privileges } }).ToArray();
        }

        /// <summary>A role on an entity, for the logged-in user; it propagates to the entity's children.</summary>
        public void AddPermission(ManagedObjectReference entity, int roleId)
        {
            var auth = Get(Content.authorizationManager);
            auth["permissions"] = ((Permission[])auth["permissions"]).Concat(new[] { new Permission { entity = entity, roleId = roleId, principal = UserName, propagate = true } }).ToArray();
        }

        // ---- settings file ----

        /// <summary>
        /// Reads &lt;vim version user password&gt; holding &lt;role id name privileges="a b"/&gt;, &lt;permission role/&gt; (on the root)
        /// and &lt;datacenter name&gt; elements with &lt;host name&gt; (holding &lt;datastore name capacity free/&gt;), &lt;network name/&gt;,
        /// nested &lt;folder name&gt; and &lt;vm name host power guest hostName ip/&gt; elements.
        /// </summary>
        public static VimInventory Load(string file)
        {
            var doc = new XmlDocument();
            doc.Load(file);
            var root = doc.DocumentElement;
            var inv = new VimInventory(Attr(root, "version") ?? "5.5.0") { UserName = Attr(root, "user"), Password = Attr(root, "password") };
            foreach (XmlElement role in root.SelectNodes("role"))
                inv.AddRole(int.Parse(Attr(role, "id")), Attr(role, "name"), (Attr(role, "privileges") ?? "").Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            foreach (XmlElement perm in root.SelectNodes("permission"))
                inv.AddPermission(inv.RootFolder, int.Parse(Attr(perm, "role")));
            foreach (XmlElement dcEl in root.SelectNodes("datacenter"))
            {
                var dc = inv.AddDatacenter(Attr(dcEl, "name"));
                var hosts = new Dictionary<string, ManagedObjectReference>(StringComparer.OrdinalIgnoreCase);
                foreach (XmlElement h in dcEl.SelectNodes("host"))
                {
                    var host = hosts[Attr(h, "name")] = inv.AddHost(dc, Attr(h, "name"));
                    foreach (XmlElement ds in h.SelectNodes("datastore"))
                        inv.AddDatastore(host, Attr(ds, "name"), long.Parse(Attr(ds, "capacity") ?? "0"), long.Parse(Attr(ds, "free") ?? "0"));
                }
                foreach (XmlElement n in dcEl.SelectNodes("network")) inv.AddNetwork(dc, Attr(n, "name"));
                inv.LoadFolder(dcEl, inv.VmFolder(dc), hosts);
            }
            return inv;
        }

        void LoadFolder(XmlElement el, ManagedObjectReference folder, Dictionary<string, ManagedObjectReference> hosts)
        {
            foreach (XmlElement child in el.ChildNodes.OfType<XmlElement>())
                if (child.Name == "folder") LoadFolder(child, AddFolder(folder, Attr(child, "name")), hosts);
                else if (child.Name == "vm")
                {
                    var vm = AddVM(folder, hosts[Attr(child, "host")], Attr(child, "name"),
                        (VirtualMachinePowerState)Enum.Parse(typeof(VirtualMachinePowerState), Attr(child, "power") ?? "poweredOff"));
                    if (Attr(child, "guest") != null) SetGuest(vm, Attr(child, "guest"), Attr(child, "hostName"), Attr(child, "ip"));
                }
        }

        static string Attr(XmlElement el, string name) { return el.HasAttribute(name) ? el.GetAttribute(name) : null; }
    }

    /// <summary>A vSphere fault raised inside the server: a SOAP fault for a call, the task's error for a task.</summary>
    public class VimFaultException : Exception
    {
        public readonly MethodFault Fault;
        public VimFaultException(MethodFault fault, string message) : base(message) { Fault = fault; }
    }
}
