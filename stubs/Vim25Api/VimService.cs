// Stand-in for the vSphere web-service proxy class VimService (wsdl.exe shape: a SoapHttpClientProtocol whose
// methods take the managed object first, Async variants with Completed events, faults as SoapException with the
// fault in Detail). It answers from the VimInventory registered for the server in Url, not over the network.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Web.Services.Protocols;
using System.Xml;

namespace Vim25Api
{
    public class TaskCompletedEventArgs : AsyncCompletedEventArgs
    {
        readonly ManagedObjectReference result;
        public TaskCompletedEventArgs(ManagedObjectReference result, Exception error, object userState) : base(error, false, userState) { this.result = result; }
        public ManagedObjectReference Result { get { RaiseExceptionIfNecessary(); return result; } }
    }
    public class PowerOnVM_TaskCompletedEventArgs : TaskCompletedEventArgs { public PowerOnVM_TaskCompletedEventArgs(ManagedObjectReference r, Exception e, object s) : base(r, e, s) { } }
    public class PowerOffVM_TaskCompletedEventArgs : TaskCompletedEventArgs { public PowerOffVM_TaskCompletedEventArgs(ManagedObjectReference r, Exception e, object s) : base(r, e, s) { } }
    public class SuspendVM_TaskCompletedEventArgs : TaskCompletedEventArgs { public SuspendVM_TaskCompletedEventArgs(ManagedObjectReference r, Exception e, object s) : base(r, e, s) { } }
    public class ResetVM_TaskCompletedEventArgs : TaskCompletedEventArgs { public ResetVM_TaskCompletedEventArgs(ManagedObjectReference r, Exception e, object s) : base(r, e, s) { } }
    public class CloneVM_TaskCompletedEventArgs : TaskCompletedEventArgs { public CloneVM_TaskCompletedEventArgs(ManagedObjectReference r, Exception e, object s) : base(r, e, s) { } }
    public class CreateVM_TaskCompletedEventArgs : TaskCompletedEventArgs { public CreateVM_TaskCompletedEventArgs(ManagedObjectReference r, Exception e, object s) : base(r, e, s) { } }
    public class Destroy_TaskCompletedEventArgs : TaskCompletedEventArgs { public Destroy_TaskCompletedEventArgs(ManagedObjectReference r, Exception e, object s) : base(r, e, s) { } }
    public class MigrateVM_TaskCompletedEventArgs : TaskCompletedEventArgs { public MigrateVM_TaskCompletedEventArgs(ManagedObjectReference r, Exception e, object s) : base(r, e, s) { } }
    public class RelocateVM_TaskCompletedEventArgs : TaskCompletedEventArgs { public RelocateVM_TaskCompletedEventArgs(ManagedObjectReference r, Exception e, object s) : base(r, e, s) { } }
    public class ApplyStorageDrsRecommendation_TaskCompletedEventArgs : TaskCompletedEventArgs { public ApplyStorageDrsRecommendation_TaskCompletedEventArgs(ManagedObjectReference r, Exception e, object s) : base(r, e, s) { } }
    public class CreateSnapshot_TaskCompletedEventArgs : TaskCompletedEventArgs { public CreateSnapshot_TaskCompletedEventArgs(ManagedObjectReference r, Exception e, object s) : base(r, e, s) { } }
    public class RemoveSnapshot_TaskCompletedEventArgs : TaskCompletedEventArgs { public RemoveSnapshot_TaskCompletedEventArgs(ManagedObjectReference r, Exception e, object s) : base(r, e, s) { } }
    public class RevertToSnapshot_TaskCompletedEventArgs : TaskCompletedEventArgs { public RevertToSnapshot_TaskCompletedEventArgs(ManagedObjectReference r, Exception e, object s) : base(r, e, s) { } }
    public class RevertToCurrentSnapshot_TaskCompletedEventArgs : TaskCompletedEventArgs { public RevertToCurrentSnapshot_TaskCompletedEventArgs(ManagedObjectReference r, Exception e, object s) : base(r, e, s) { } }
    public delegate void TaskCompletedEventHandler<T>(object sender, T e);

    [System.Web.Services.WebServiceBinding(Name = "VimBinding", Namespace = "urn:vim25")]
    public partial class VimService : SoapHttpClientProtocol
    {
        VimInventory inv;
        UserSession session;

        public event TaskCompletedEventHandler<PowerOnVM_TaskCompletedEventArgs> PowerOnVM_TaskCompleted;
        public event TaskCompletedEventHandler<PowerOffVM_TaskCompletedEventArgs> PowerOffVM_TaskCompleted;
        public event TaskCompletedEventHandler<SuspendVM_TaskCompletedEventArgs> SuspendVM_TaskCompleted;
        public event TaskCompletedEventHandler<ResetVM_TaskCompletedEventArgs> ResetVM_TaskCompleted;
        public event TaskCompletedEventHandler<CloneVM_TaskCompletedEventArgs> CloneVM_TaskCompleted;
        public event TaskCompletedEventHandler<CreateVM_TaskCompletedEventArgs> CreateVM_TaskCompleted;
        public event TaskCompletedEventHandler<Destroy_TaskCompletedEventArgs> Destroy_TaskCompleted;
        public event TaskCompletedEventHandler<MigrateVM_TaskCompletedEventArgs> MigrateVM_TaskCompleted;
        public event TaskCompletedEventHandler<RelocateVM_TaskCompletedEventArgs> RelocateVM_TaskCompleted;
        public event TaskCompletedEventHandler<ApplyStorageDrsRecommendation_TaskCompletedEventArgs> ApplyStorageDrsRecommendation_TaskCompleted;
        public event TaskCompletedEventHandler<CreateSnapshot_TaskCompletedEventArgs> CreateSnapshot_TaskCompleted;
        public event TaskCompletedEventHandler<RemoveSnapshot_TaskCompletedEventArgs> RemoveSnapshot_TaskCompleted;
        public event TaskCompletedEventHandler<RevertToSnapshot_TaskCompletedEventArgs> RevertToSnapshot_TaskCompleted;
        public event TaskCompletedEventHandler<RevertToCurrentSnapshot_TaskCompletedEventArgs> RevertToCurrentSnapshot_TaskCompleted;
        public event AsyncCompletedEventHandler CancelTaskCompleted, MarkAsTemplateCompleted, MarkAsVirtualMachineCompleted,
            RebootGuestCompleted, ShutdownGuestCompleted, RenameSnapshotCompleted;

        // ---- calling convention ----

        /// <summary>Runs one call against the server's inventory; faults leave as SoapException with the fault in Detail.</summary>
        T Call<T>(bool needsSession, Func<T> body)
        {
            if (inv == null)
            {
                inv = VimInventory.Find(Url);
                if (inv == null) throw new System.Net.WebException("Unable to connect to the remote server " + Url, System.Net.WebExceptionStatus.ConnectFailure);
            }
            lock (inv.Sync)
            {
                try
                {
                    if (needsSession && session == null) throw new VimFaultException(new NotAuthenticated(), "The session is not authenticated.");
                    return body();
                }
                catch (VimFaultException ex) { throw ToSoap(ex); }
            }
        }
        void Call(Action body) { Call(true, () => { body(); return 0; }); }

        static SoapException ToSoap(VimFaultException ex)
        {
            var doc = new XmlDocument();
            var detail = doc.CreateElement("detail");
            var fault = doc.CreateElement(ex.Fault.GetType().Name + "Fault");
            Action<string, ManagedObjectReference> add = (name, mor) =>
            {
                if (mor == null) return;
                var el = doc.CreateElement(name);
                el.SetAttribute("type", mor.type);
                el.InnerText = mor.Value;
                fault.AppendChild(el);
            };
            add("obj", (ex.Fault as ManagedObjectNotFound)?.obj);
            var noPermission = ex.Fault as NoPermission;
            add("object", noPermission?.@object);
            if (noPermission?.privilegeId != null) fault.AppendChild(doc.CreateElement("privilegeId")).InnerText = noPermission.privilegeId;
            detail.AppendChild(fault);
            return new SoapException(ex.Message, SoapException.ServerFaultCode, string.Empty, detail);
        }

        void Async<T>(Func<ManagedObjectReference> call, Func<ManagedObjectReference, Exception, object, T> args, Action<T> raise, object userState)
        {
            var op = AsyncOperationManager.CreateOperation(userState);
            System.Threading.ThreadPool.QueueUserWorkItem(_ =>
            {
                ManagedObjectReference result = null; Exception error = null;
                try { result = call(); } catch (Exception ex) { error = ex; }
                op.PostOperationCompleted(o => raise(args(result, error, userState)), null);
            });
        }
        void Async(Action call, Func<AsyncCompletedEventHandler> handler, object userState)
        {
            Async(() => { call(); return null; }, (r, e, s) => new AsyncCompletedEventArgs(e, false, s), a => handler()?.Invoke(this, a), userState);
        }

        // ---- session ----

        public ServiceContent RetrieveServiceContent(ManagedObjectReference _this) { return Call(false, () => { inv.Get(_this); return inv.Content; }); }

        public UserSession Login(ManagedObjectReference _this, string userName, string password, string locale)
        {
            return Call(false, () =>
            {
                inv.Get(_this);
                if (!string.Equals(userName, inv.UserName, StringComparison.OrdinalIgnoreCase) || password != inv.Password)
                    throw new VimFaultException(new InvalidLogin(), "Cannot complete login due to an incorrect user name or password.");
                return session = new UserSession { key = Guid.NewGuid().ToString(), userName = userName, fullName = userName, loginTime = DateTime.Now };
            });
        }

        public void Logout(ManagedObjectReference _this) { Call(() => session = null); }

        /// <summary>A one-time ticket for the remote console of the logged-in session.</summary>
        public string AcquireCloneTicket(ManagedObjectReference _this) { return Call(true, () => { inv.Get(_this); return Guid.NewGuid().ToString("N"); }); }

        // ---- property collector ----

        public ObjectContent[] RetrieveProperties(ManagedObjectReference _this, PropertyFilterSpec[] specSet)
        {
            return Call(true, () =>
            {
                inv.Get(_this);
                var result = new List<ObjectContent>();
                var seen = new HashSet<string>();
                foreach (var spec in specSet)
                {
                    var named = new Dictionary<string, TraversalSpec>();
                    foreach (var os in spec.objectSet) CollectNamed(os.selectSet, named);
                    var found = new List<ManagedObject>();
                    foreach (var os in spec.objectSet)
                    {
                        var start = inv.Get(os.obj);
                        if (!os.skip) found.Add(start);
                        Traverse(start, os.selectSet, named, found, new HashSet<string>());
                    }
                    foreach (var mo in found)
                    {
                        var props = spec.propSet.Where(p => VimInventory.IsA(mo.Ref.type, p.type)).ToList();
                        if (props.Count == 0 || !seen.Add(mo.Ref.Value)) continue;
                        var values = new List<DynamicProperty>();
                        foreach (var p in props)
                        {
                            var paths = p.all ? mo.Props.Keys.ToArray() : p.pathSet ?? new string[0];
                            foreach (var path in paths)
                            {
                                var val = Resolve(mo, path);
                                if (val != null && !values.Any(v => v.name == path)) values.Add(new DynamicProperty { name = path, val = val });
                            }
                        }
                        result.Add(new ObjectContent { obj = mo.Ref, propSet = values.ToArray() });
                    }
                }
                return result.ToArray();
            });
        }

        static void CollectNamed(SelectionSpec[] set, Dictionary<string, TraversalSpec> named)
        {
            if (set == null) return;
            foreach (var ts in set.OfType<TraversalSpec>())
            {
                if (ts.name != null && named.ContainsKey(ts.name)) continue;
                if (ts.name != null) named[ts.name] = ts;
                CollectNamed(ts.selectSet, named);
            }
        }

        void Traverse(ManagedObject mo, SelectionSpec[] set, Dictionary<string, TraversalSpec> named, List<ManagedObject> found, HashSet<string> done)
        {
            if (set == null) return;
            foreach (var sel in set)
            {
                TraversalSpec ts = sel as TraversalSpec;
                if (ts == null && (sel.name == null || !named.TryGetValue(sel.name, out ts))) continue;
                if (!VimInventory.IsA(mo.Ref.type, ts.type) || !done.Add(mo.Ref.Value + "/" + ts.type + "." + ts.path)) continue;
                var val = mo[ts.path];
                var targets = val as ManagedObjectReference[] ?? (val is ManagedObjectReference one ? new[] { one } : new ManagedObjectReference[0]);
                foreach (var target in targets.Select(inv.Find).Where(t => t != null))
                {
                    if (!ts.skip && !found.Contains(target)) found.Add(target);
                    Traverse(target, ts.selectSet, named, found, done);
                }
            }
        }

        /// <summary>A stored path, or a stored prefix of it walked down by field names (summary.config.name).</summary>
        static object Resolve(ManagedObject mo, string path)
        {
            object val;
            if (mo.Props.TryGetValue(path, out val)) return val;
            for (int dot = path.LastIndexOf('.'); dot > 0; dot = path.LastIndexOf('.', dot - 1))
                if (mo.Props.TryGetValue(path.Substring(0, dot), out val))
                {
                    foreach (var part in path.Substring(dot + 1).Split('.'))
                    {
                        var field = val?.GetType().GetField(part);
                        val = field?.GetValue(val);
                    }
                    return val;
                }
            return null;
        }

        // ---- authorization, alarms, environment browser ----

        public Permission[] RetrieveEntityPermissions(ManagedObjectReference _this, ManagedObjectReference entity, bool inherited)
        {
            return Call(true, () =>
            {
                var perms = (Permission[])inv.Get(_this)["permissions"];
                var chain = new List<string>();
                for (var cur = inv.Get(entity); cur != null; cur = inherited ? inv.Find(cur["parent"] as ManagedObjectReference) : null)
                    chain.Add(cur.Ref.Value);
                return perms.Where(p => p.entity.Value == entity.Value || (p.propagate && chain.Contains(p.entity.Value))).ToArray();
            });
        }

        public ManagedObjectReference[] GetAlarm(ManagedObjectReference _this, ManagedObjectReference entity)
        {
            return Call(true, () => inv.All.Where(a => a.Ref.type == "Alarm" && (entity == null || ((AlarmInfo)a["info"]).entity.Value == entity.Value)).Select(a => a.Ref).ToArray());
        }

        public VirtualMachineConfigOption QueryConfigOption(ManagedObjectReference _this, string key, ManagedObjectReference host)
        {
            return Call(true, () => new VirtualMachineConfigOption
            {
                guestOSDescriptor = new[] {
                    new GuestOsDescriptor { id = "windows7Server64Guest", family = "windowsGuest", fullName = "Microsoft Windows Server 2008 R2 (64-bit)", supportedMaxCPUs = 64, supportedMinMemMB = 512, supportedMaxMemMB = 1048576, recommendedMemMB = 4096, recommendedDiskSizeMB = 40960, recommendedSCSIController = "VirtualLsiLogicSASController", recommendedEthernetCard = "VirtualE1000", supportedEthernetCard = new[] { "VirtualE1000", "VirtualE1000e", "VirtualVmxnet3" }, supportedDiskControllerList = new[] { "VirtualLsiLogicSASController", "VirtualIDEController" }, supportedNumDisks = 60, recommendedColorDepth = 32, supportsWakeOnLan = true },
                    new GuestOsDescriptor { id = "otherGuest", family = "otherGuestFamily", fullName = "Other (32-bit)", supportedMaxCPUs = 8, supportedMinMemMB = 4, supportedMaxMemMB = 65536, recommendedMemMB = 256, recommendedDiskSizeMB = 8192, recommendedSCSIController = "VirtualBusLogicController", recommendedEthernetCard = "VirtualPCNet32", supportedEthernetCard = new[] { "VirtualPCNet32", "VirtualE1000" }, supportedDiskControllerList = new[] { "VirtualBusLogicController", "VirtualIDEController" }, supportedNumDisks = 60, recommendedColorDepth = 24 } },
                defaultDevice = new VirtualDevice[] { new VirtualIDEController { key = 200, busNumber = 0 }, new VirtualIDEController { key = 201, busNumber = 1 },
                    new VirtualMachineVideoCard { key = 500, videoRamSizeInKB = 4096, videoRamSizeInKBSpecified = true } }
            });
        }

        public ConfigTarget QueryConfigTarget(ManagedObjectReference _this, ManagedObjectReference host)
        {
            return Call(true, () =>
            {
                var dc = inv.Get(inv.Ancestor(host, "Datacenter"));
                return new ConfigTarget { network = ((ManagedObjectReference[])dc["network"]).Select(n => new VirtualMachineNetworkInfo { name = (string)inv.Get(n)["name"], network = (NetworkSummary)inv.Get(n)["summary"] }).ToArray() };
            });
        }

        // ---- task and event collectors ----

        public ManagedObjectReference CreateCollectorForTasks(ManagedObjectReference _this, TaskFilterSpec filter)
        {
            return Call(true, () =>
            {
                var items = inv.Tasks.Select(t => (TaskInfo)t["info"]).Where(t =>
                    (filter?.entity == null || Within(t.entity, filter.entity.entity, filter.entity.recursion != TaskFilterSpecRecursionOption.self)) &&
                    (filter?.time == null || !filter.time.beginTimeSpecified || t.queueTime >= filter.time.beginTime)).ToArray();
                return NewCollector("TaskHistoryCollector", items);
            });
        }

        public ManagedObjectReference CreateCollectorForEvents(ManagedObjectReference _this, EventFilterSpec filter)
        {
            return Call(true, () =>
            {
                var items = inv.Events.Where(e =>
                    (filter?.entity == null || Within(e.vm?.vm, filter.entity.entity, filter.entity.recursion != EventFilterSpecRecursionOption.self)) &&
                    (filter?.time == null || !filter.time.beginTimeSpecified || e.createdTime >= filter.time.beginTime)).ToArray();
                return NewCollector("EventHistoryCollector", items);
            });
        }

        ManagedObjectReference NewCollector(string type, object[] items)
        {
            var c = inv.Create(type, "session", null, null);
            c["items"] = items;
            c["position"] = Math.Max(0, items.Length - 10);
            return c.Ref;
        }

        bool Within(ManagedObjectReference item, ManagedObjectReference scope, bool recursive)
        {
            if (item == null) return false;
            for (var cur = inv.Find(item); cur != null; cur = recursive ? inv.Find(cur["parent"] as ManagedObjectReference) : null)
                if (cur.Ref.Value == scope.Value) return true;
            return false;
        }

        /// <summary>Moves the collector to just before its latest page (the newest ten items): ReadNext reads that page, ReadPrevious the older items.</summary>
        public void ResetCollector(ManagedObjectReference _this) { Call(() => { var c = inv.Get(_this); c["position"] = Math.Max(0, ((object[])c["items"]).Length - 10); }); }

        public void DestroyCollector(ManagedObjectReference _this) { Call(() => inv.Remove(_this)); }

        public TaskInfo[] ReadNextTasks(ManagedObjectReference _this, int maxCount)
        {
            return Call(true, () =>
            {
                var c = inv.Get(_this); var items = (object[])c["items"]; int pos = (int)c["position"];
                var page = items.Skip(pos).Take(maxCount).Cast<TaskInfo>().ToArray();
                c["position"] = pos + page.Length;
                return page;
            });
        }

        public Event[] ReadPreviousEvents(ManagedObjectReference _this, int maxCount)
        {
            return Call(true, () =>
            {
                var c = inv.Get(_this); var items = (object[])c["items"]; int pos = (int)c["position"];
                int from = Math.Max(0, pos - maxCount);
                var page = items.Skip(from).Take(pos - from).Cast<Event>().Reverse().ToArray();
                c["position"] = from;
                return page;
            });
        }

        // ---- storage DRS ----

        /// <summary>Recommends the datastore of the pod with the most free space.</summary>
        public StoragePlacementResult RecommendDatastores(ManagedObjectReference _this, StoragePlacementSpec storageSpec)
        {
            return Call(true, () =>
            {
                var pod = inv.Get(storageSpec.podSelectionSpec.storagePod);
                var best = ((ManagedObjectReference[])pod["childEntity"] ?? new ManagedObjectReference[0])
                    .OrderByDescending(d => ((DatastoreSummary)inv.Get(d)["summary"]).freeSpace).FirstOrDefault();
                if (best == null) return new StoragePlacementResult { drsFault = new ClusterDrsFaults { reason = "The datastore cluster holds no datastore." } };
                var rec = inv.Create("ClusterRecommendation", "recommendation", null, null);
                rec["spec"] = storageSpec; rec["target"] = best;
                return new StoragePlacementResult { recommendations = new[] { new ClusterRecommendation { key = rec.Ref.Value, type = "V1", reasonText = "Satisfy storage initial placement requests", target = best } } };
            });
        }
    }
}
