// Stand-in for the vSphere web-service proxy (Vim25Api): the task methods of VimService. Each one changes the
// inventory at once and returns a Task whose info reads success, or error with the vSphere fault.
using System;
using System.Collections.Generic;
using System.Linq;

namespace Vim25Api
{
    public partial class VimService
    {
        ManagedObjectReference RunTask(string method, ManagedObjectReference entity, Func<object> work)
        {
            return Call(true, () =>
            {
                var target = inv.Get(entity);
                var task = inv.Create("Task", "task", null, null);
                var now = DateTime.Now;
                var info = new TaskInfo
                {
                    key = task.Ref.Value, task = task.Ref, name = method, descriptionId = entity.type + "." + method, entity = entity,
                    entityName = target["name"] as string, state = TaskInfoState.running, queueTime = now, startTime = now, startTimeSpecified = true,
                    reason = new TaskReasonUser { userName = session.userName }
                };
                task["info"] = info;
                inv.Tasks.Add(task);
                try { info.result = work(); info.state = TaskInfoState.success; info.progress = 100; info.progressSpecified = true; }
                catch (VimFaultException ex) { info.state = TaskInfoState.error; info.error = new LocalizedMethodFault { fault = ex.Fault, localizedMessage = ex.Message }; }
                info.completeTime = DateTime.Now; info.completeTimeSpecified = true;
                inv.Events.Add(new TaskEvent
                {
                    key = inv.Events.Count + 1, createdTime = info.completeTime, userName = session.userName, info = info,
                    vm = entity.type == "VirtualMachine" ? new VmEventArgument { vm = entity, name = info.entityName } : null,
                    fullFormattedMessage = "Task: " + method + " (" + info.state + ")"
                });
                return task.Ref;
            });
        }

        static VimFaultException PowerStateFault(VirtualMachinePowerState state)
        {
            string text = state == VirtualMachinePowerState.poweredOn ? "Powered on" : state == VirtualMachinePowerState.poweredOff ? "Powered off" : "Suspended";
            return new VimFaultException(new InvalidPowerState { existingState = state }, "The attempted operation cannot be performed in the current state (" + text + ").");
        }

        /// <summary>The VM, checked to be in one of the given power states (and no template where it must run).</summary>
        ManagedObject Vm(ManagedObjectReference vm, params VirtualMachinePowerState[] allowed)
        {
            var mo = inv.Get(vm);
            var state = VimInventory.Runtime(mo).powerState;
            if (allowed.Length > 0 && !allowed.Contains(state)) throw PowerStateFault(state);
            if (VimInventory.Config(mo).template && allowed.Contains(VirtualMachinePowerState.poweredOn) && !allowed.Contains(VirtualMachinePowerState.poweredOff))
                throw new VimFaultException(new NotSupported(), "The operation is not supported on the object.");
            return mo;
        }

        void SetPower(ManagedObject vm, VirtualMachinePowerState state)
        {
            VimInventory.Runtime(vm).powerState = state;
            var guest = VimInventory.Summary(vm).guest;
            if (guest.toolsStatus != VirtualMachineToolsStatus.toolsNotInstalled)
                guest.toolsStatus = state == VirtualMachinePowerState.poweredOn ? VirtualMachineToolsStatus.toolsOk : VirtualMachineToolsStatus.toolsNotRunning;
        }

        ManagedObject RunningWithTools(ManagedObjectReference vm)
        {
            var mo = Vm(vm, VirtualMachinePowerState.poweredOn);
            if (VimInventory.Summary(mo).guest.toolsStatus != VirtualMachineToolsStatus.toolsOk)
                throw new VimFaultException(new InvalidState(), "Cannot complete operation because VMware Tools is not running in this virtual machine.");
            return mo;
        }

        // ---- power ----

        public ManagedObjectReference PowerOnVM_Task(ManagedObjectReference _this, ManagedObjectReference host)
        {
            return RunTask("powerOn", _this, () =>
            {
                var vm = Vm(_this, VirtualMachinePowerState.poweredOff, VirtualMachinePowerState.suspended);
                if (VimInventory.Config(vm).template) throw new VimFaultException(new NotSupported(), "The operation is not supported on the object.");
                if (host != null && inv.Find(host) != null && host.Value != VimInventory.Runtime(vm).host.Value) MoveVm(vm, host, null);
                SetPower(vm, VirtualMachinePowerState.poweredOn);
                return null;
            });
        }
        public ManagedObjectReference PowerOffVM_Task(ManagedObjectReference _this)
        { return RunTask("powerOff", _this, () => { SetPower(Vm(_this, VirtualMachinePowerState.poweredOn, VirtualMachinePowerState.suspended), VirtualMachinePowerState.poweredOff); return null; }); }
        public ManagedObjectReference SuspendVM_Task(ManagedObjectReference _this)
        { return RunTask("suspend", _this, () => { SetPower(Vm(_this, VirtualMachinePowerState.poweredOn), VirtualMachinePowerState.suspended); return null; }); }
        public ManagedObjectReference ResetVM_Task(ManagedObjectReference _this)
        { return RunTask("reset", _this, () => { Vm(_this, VirtualMachinePowerState.poweredOn); return null; }); }
        public void ShutdownGuest(ManagedObjectReference _this) { Call(() => SetPower(RunningWithTools(_this), VirtualMachinePowerState.poweredOff)); }
        public void RebootGuest(ManagedObjectReference _this) { Call(() => RunningWithTools(_this)); }
        public void SetScreenResolution(ManagedObjectReference _this, int width, int height) { Call(() => RunningWithTools(_this)["screen"] = width + "x" + height); }

        // ---- snapshots ----

        public ManagedObjectReference CreateSnapshot_Task(ManagedObjectReference _this, string name, string description, bool memory, bool quiesce)
        {
            return RunTask("createSnapshot", _this, () =>
            {
                var vm = Vm(_this);
                var state = VimInventory.Runtime(vm).powerState;
                var snap = inv.Create("VirtualMachineSnapshot", "snapshot", name, null);
                snap["vm"] = vm.Ref; snap["description"] = description ?? string.Empty; snap["createTime"] = DateTime.Now; snap["quiesced"] = quiesce;
                snap["state"] = memory && state == VirtualMachinePowerState.poweredOn ? state : VirtualMachinePowerState.poweredOff;
                snap["parentSnapshot"] = vm["currentSnapshot"];
                vm["currentSnapshot"] = snap.Ref;
                UpdateSnapshots(vm);
                return snap.Ref;
            });
        }

        public ManagedObjectReference RevertToSnapshot_Task(ManagedObjectReference _this, ManagedObjectReference host, bool suppressPowerOn, bool suppressPowerOnSpecified)
        {
            var snap = Call(true, () => inv.Get(_this));
            return RunTask("revertToSnapshot", (ManagedObjectReference)snap["vm"], () => Revert(snap, suppressPowerOnSpecified && suppressPowerOn));
        }

        public ManagedObjectReference RevertToCurrentSnapshot_Task(ManagedObjectReference _this, ManagedObjectReference host, bool suppressPowerOn, bool suppressPowerOnSpecified)
        {
            return RunTask("revertToCurrentSnapshot", _this, () =>
            {
                var current = inv.Find(inv.Get(_this)["currentSnapshot"] as ManagedObjectReference);
                if (current == null) throw new VimFaultException(new NotFound(), "The object or item referred to could not be found.");
                return Revert(current, suppressPowerOnSpecified && suppressPowerOn);
            });
        }

        object Revert(ManagedObject snap, bool suppressPowerOn)
        {
            var vm = inv.Get((ManagedObjectReference)snap["vm"]);
            var state = (VirtualMachinePowerState)snap["state"];
            SetPower(vm, suppressPowerOn && state == VirtualMachinePowerState.poweredOn ? VirtualMachinePowerState.poweredOff : state);
            vm["currentSnapshot"] = snap.Ref;
            UpdateSnapshots(vm);
            return null;
        }

        public ManagedObjectReference RemoveSnapshot_Task(ManagedObjectReference _this, bool removeChildren, bool consolidate, bool consolidateSpecified)
        {
            var snap = Call(true, () => inv.Get(_this));
            return RunTask("removeSnapshot", (ManagedObjectReference)snap["vm"], () =>
            {
                var vm = inv.Get((ManagedObjectReference)snap["vm"]);
                var removed = new List<ManagedObject> { snap };
                for (int i = 0; i < removed.Count; i++)
                    foreach (var child in Snapshots(vm).Where(s => (s["parentSnapshot"] as ManagedObjectReference)?.Value == removed[i].Ref.Value).ToList())
                        if (removeChildren) removed.Add(child); else child["parentSnapshot"] = snap["parentSnapshot"];
                if (removed.Any(s => s.Ref.Value == (vm["currentSnapshot"] as ManagedObjectReference)?.Value)) vm["currentSnapshot"] = snap["parentSnapshot"];
                foreach (var s in removed) inv.Remove(s.Ref);
                UpdateSnapshots(vm);
                return null;
            });
        }

        public void RenameSnapshot(ManagedObjectReference _this, string name, string description)
        {
            Call(() =>
            {
                var snap = inv.Get(_this);
                if (name != null) snap["name"] = name;
                if (description != null) snap["description"] = description;
                UpdateSnapshots(inv.Get((ManagedObjectReference)snap["vm"]));
            });
        }

        IEnumerable<ManagedObject> Snapshots(ManagedObject vm)
        { return inv.All.Where(s => s.Ref.type == "VirtualMachineSnapshot" && ((ManagedObjectReference)s["vm"]).Value == vm.Ref.Value).ToList(); }

        /// <summary>Rebuilds the VM's snapshot property (tree and current snapshot) from the snapshot objects.</summary>
        void UpdateSnapshots(ManagedObject vm)
        {
            var all = Snapshots(vm).ToList();
            Func<ManagedObjectReference, VirtualMachineSnapshotTree[]> children = null;
            children = parent => all.Where(s => (s["parentSnapshot"] as ManagedObjectReference)?.Value == parent?.Value).Select(s => new VirtualMachineSnapshotTree
            {
                snapshot = s.Ref, vm = vm.Ref, name = (string)s["name"], description = (string)s["description"], createTime = (DateTime)s["createTime"],
                state = (VirtualMachinePowerState)s["state"], quiesced = (bool)s["quiesced"], childSnapshotList = children(s.Ref)
            }).ToArray();
            vm["snapshot"] = all.Count == 0 ? null : new VirtualMachineSnapshotInfo { currentSnapshot = vm["currentSnapshot"] as ManagedObjectReference, rootSnapshotList = children(null) };
            vm["rootSnapshot"] = all.Where(s => s["parentSnapshot"] == null).Select(s => s.Ref).ToArray();
        }

        // ---- lifecycle ----

        public ManagedObjectReference Destroy_Task(ManagedObjectReference _this)
        {
            return RunTask("destroy", _this, () =>
            {
                var vm = Vm(_this, VirtualMachinePowerState.poweredOff);
                foreach (var s in Snapshots(vm)) inv.Remove(s.Ref);
                inv.Remove(vm.Ref);
                return null;
            });
        }

        public void MarkAsTemplate(ManagedObjectReference _this) { Call(() => VimInventory.Config(Vm(_this, VirtualMachinePowerState.poweredOff)).template = true); }

        public void MarkAsVirtualMachine(ManagedObjectReference _this, ManagedObjectReference pool, ManagedObjectReference host)
        {
            Call(() =>
            {
                var vm = inv.Get(_this);
                if (!VimInventory.Config(vm).template) throw new VimFaultException(new NotSupported(), "The operation is not supported on the object.");
                VimInventory.Config(vm).template = false;
                MoveVm(vm, host, pool);
            });
        }

        public ManagedObjectReference CloneVM_Task(ManagedObjectReference _this, ManagedObjectReference folder, string name, VirtualMachineCloneSpec spec)
        {
            return RunTask("clone", _this, () => Clone(inv.Get(_this), folder, name, spec).Ref);
        }

        ManagedObject Clone(ManagedObject source, ManagedObjectReference folder, string name, VirtualMachineCloneSpec spec)
        {
            CheckName(folder, name);
            var host = spec?.location?.host ?? VimInventory.Runtime(source).host;
            var vm = inv.Get(inv.AddVM(folder, host, name, VirtualMachinePowerState.poweredOff));
            VimInventory.Config(vm).guestId = VimInventory.Config(source).guestId;
            VimInventory.Config(vm).annotation = VimInventory.Config(source).annotation;
            VimInventory.Config(vm).hardware.device = VimInventory.Config(source).hardware.device.ToArray();
            VimInventory.Summary(vm).config.numCpu = VimInventory.Summary(source).config.numCpu;
            VimInventory.Runtime(vm).maxMemoryUsage = VimInventory.Runtime(source).maxMemoryUsage;
            ApplyConfig(vm, spec?.config);
            if (spec?.location?.pool != null) MoveVm(vm, host, spec.location.pool);
            VimInventory.Config(vm).template = spec != null && spec.template;
            if (spec != null && spec.powerOn && !spec.template) SetPower(vm, VirtualMachinePowerState.poweredOn);
            return vm;
        }

        public ManagedObjectReference CreateVM_Task(ManagedObjectReference _this, VirtualMachineConfigSpec config, ManagedObjectReference pool, ManagedObjectReference host)
        {
            return RunTask("createVm", _this, () => Create(_this, config, pool, host).Ref);
        }

        ManagedObject Create(ManagedObjectReference folder, VirtualMachineConfigSpec config, ManagedObjectReference pool, ManagedObjectReference host)
        {
            CheckName(folder, config.name);
            host = host ?? ((ManagedObjectReference[])inv.Get((ManagedObjectReference)inv.Get(pool)["owner"])["host"])[0];
            var vm = inv.Get(inv.AddVM(folder, host, config.name, VirtualMachinePowerState.poweredOff));
            MoveVm(vm, host, pool);
            ApplyConfig(vm, config);
            return vm;
        }

        void CheckName(ManagedObjectReference folder, string name)
        {
            var children = (ManagedObjectReference[])inv.Get(folder)["childEntity"] ?? new ManagedObjectReference[0];
            if (string.IsNullOrEmpty(name) || children.Any(c => (string)inv.Get(c)["name"] == name))
                throw new VimFaultException(new DuplicateName { name = name }, "The name '" + name + "' already exists.");
        }

        static void ApplyConfig(ManagedObject vm, VirtualMachineConfigSpec config)
        {
            if (config == null) return;
            var info = VimInventory.Config(vm);
            if (config.guestId != null) info.guestId = config.guestId;
            if (config.annotation != null) info.annotation = config.annotation;
            if (config.numCPUsSpecified) VimInventory.Summary(vm).config.numCpu = config.numCPUs;
            if (config.memoryMBSpecified) VimInventory.Runtime(vm).maxMemoryUsage = (int)config.memoryMB;
            if (config.deviceChange != null)
                info.hardware.device = info.hardware.device
                    .Where(d => !config.deviceChange.Any(c => c.operation == VirtualDeviceConfigSpecOperation.remove && c.device.key == d.key))
                    .Concat(config.deviceChange.Where(c => c.operation == VirtualDeviceConfigSpecOperation.add).Select(c => c.device)).ToArray();
        }

        /// <summary>Moves a VM to another host and/or resource pool, keeping the host's and pool's VM lists.</summary>
        void MoveVm(ManagedObject vm, ManagedObjectReference host, ManagedObjectReference pool)
        {
            if (host != null)
            {
                var old = VimInventory.Runtime(vm).host;
                inv.Get(old)["vm"] = ((ManagedObjectReference[])inv.Get(old)["vm"]).Where(r => r.Value != vm.Ref.Value).ToArray();
                inv.Add(host, "vm", vm.Ref);
                VimInventory.Runtime(vm).host = host;
                if (pool == null) pool = (ManagedObjectReference)inv.Get((ManagedObjectReference)inv.Get(host)["parent"])["resourcePool"];
            }
            if (pool != null)
            {
                var old = (ManagedObjectReference)vm["resourcePool"];
                inv.Get(old)["vm"] = ((ManagedObjectReference[])inv.Get(old)["vm"]).Where(r => r.Value != vm.Ref.Value).ToArray();
                inv.Add(pool, "vm", vm.Ref);
                vm["resourcePool"] = pool;
            }
        }

        public ManagedObjectReference RelocateVM_Task(ManagedObjectReference _this, VirtualMachineRelocateSpec spec, VirtualMachineMovePriority priority, bool prioritySpecified)
        {
            return RunTask("relocate", _this, () =>
            {
                var vm = inv.Get(_this);
                MoveVm(vm, spec.host, spec.pool);
                if (spec.datastore != null) vm["datastore"] = new[] { inv.Get(spec.datastore).Ref };
                return null;
            });
        }

        public void CancelTask(ManagedObjectReference _this)
        {
            Call(() =>
            {
                var info = (TaskInfo)inv.Get(_this)["info"];
                if (info.state == TaskInfoState.success || info.state == TaskInfoState.error)
                    throw new VimFaultException(new InvalidState(), "The operation is not allowed in the current state.");
                info.cancelled = true;
            });
        }

        public ManagedObjectReference ApplyStorageDrsRecommendation_Task(ManagedObjectReference _this, string[] key)
        {
            return RunTask("applyRecommendation", _this, () =>
            {
                var results = new List<ApplyStorageRecommendationResult>();
                foreach (var k in key)
                {
                    var rec = inv.Get(new ManagedObjectReference { type = "ClusterRecommendation", Value = k });
                    var spec = (StoragePlacementSpec)rec["spec"];
                    var ds = (ManagedObjectReference)rec["target"];
                    ManagedObject vm;
                    if (spec.type == "create") vm = Create(spec.folder, spec.configSpec, spec.resourcePool, spec.host);
                    else if (spec.type == "clone") vm = Clone(inv.Get(spec.vm), spec.folder, spec.cloneName, spec.cloneSpec);
                    else { vm = inv.Get(spec.vm); MoveVm(vm, spec.host, spec.resourcePool); }
                    vm["datastore"] = new[] { ds };
                    inv.Remove(rec.Ref);
                    results.Add(new ApplyStorageRecommendationResult { vm = vm.Ref });
                }
                return results.ToArray();
            });
        }

        // ---- async variants ----

        public void PowerOnVM_TaskAsync(ManagedObjectReference _this, ManagedObjectReference host, object userState)
        { Async(() => PowerOnVM_Task(_this, host), (r, e, s) => new PowerOnVM_TaskCompletedEventArgs(r, e, s), a => PowerOnVM_TaskCompleted?.Invoke(this, a), userState); }
        public void PowerOffVM_TaskAsync(ManagedObjectReference _this, object userState)
        { Async(() => PowerOffVM_Task(_this), (r, e, s) => new PowerOffVM_TaskCompletedEventArgs(r, e, s), a => PowerOffVM_TaskCompleted?.Invoke(this, a), userState); }
        public void SuspendVM_TaskAsync(ManagedObjectReference _this, object userState)
        { Async(() => SuspendVM_Task(_this), (r, e, s) => new SuspendVM_TaskCompletedEventArgs(r, e, s), a => SuspendVM_TaskCompleted?.Invoke(this, a), userState); }
        public void ResetVM_TaskAsync(ManagedObjectReference _this, object userState)
        { Async(() => ResetVM_Task(_this), (r, e, s) => new ResetVM_TaskCompletedEventArgs(r, e, s), a => ResetVM_TaskCompleted?.Invoke(this, a), userState); }
        public void Destroy_TaskAsync(ManagedObjectReference _this, object userState)
        { Async(() => Destroy_Task(_this), (r, e, s) => new Destroy_TaskCompletedEventArgs(r, e, s), a => Destroy_TaskCompleted?.Invoke(this, a), userState); }
        public void RelocateVM_TaskAsync(ManagedObjectReference _this, VirtualMachineRelocateSpec spec, VirtualMachineMovePriority priority, bool prioritySpecified, object userState)
        { Async(() => RelocateVM_Task(_this, spec, priority, prioritySpecified), (r, e, s) => new RelocateVM_TaskCompletedEventArgs(r, e, s), a => RelocateVM_TaskCompleted?.Invoke(this, a), userState); }
        public void ApplyStorageDrsRecommendation_TaskAsync(ManagedObjectReference _this, string[] key, object userState)
        { Async(() => ApplyStorageDrsRecommendation_Task(_this, key), (r, e, s) => new ApplyStorageDrsRecommendation_TaskCompletedEventArgs(r, e, s), a => ApplyStorageDrsRecommendation_TaskCompleted?.Invoke(this, a), userState); }
        public void CreateSnapshot_TaskAsync(ManagedObjectReference _this, string name, string description, bool memory, bool quiesce, object userState)
        { Async(() => CreateSnapshot_Task(_this, name, description, memory, quiesce), (r, e, s) => new CreateSnapshot_TaskCompletedEventArgs(r, e, s), a => CreateSnapshot_TaskCompleted?.Invoke(this, a), userState); }
        public void RemoveSnapshot_TaskAsync(ManagedObjectReference _this, bool removeChildren, bool consolidate, bool consolidateSpecified, object userState)
        { Async(() => RemoveSnapshot_Task(_this, removeChildren, consolidate, consolidateSpecified), (r, e, s) => new RemoveSnapshot_TaskCompletedEventArgs(r, e, s), a => RemoveSnapshot_TaskCompleted?.Invoke(this, a), userState); }
        public void RevertToSnapshot_TaskAsync(ManagedObjectReference _this, ManagedObjectReference host, bool suppressPowerOn, bool suppressPowerOnSpecified, object userState)
        { Async(() => RevertToSnapshot_Task(_this, host, suppressPowerOn, suppressPowerOnSpecified), (r, e, s) => new RevertToSnapshot_TaskCompletedEventArgs(r, e, s), a => RevertToSnapshot_TaskCompleted?.Invoke(this, a), userState); }
        public void RevertToCurrentSnapshot_TaskAsync(ManagedObjectReference _this, ManagedObjectReference host, bool suppressPowerOn, bool suppressPowerOnSpecified, object userState)
        { Async(() => RevertToCurrentSnapshot_Task(_this, host, suppressPowerOn, suppressPowerOnSpecified), (r, e, s) => new RevertToCurrentSnapshot_TaskCompletedEventArgs(r, e, s), a => RevertToCurrentSnapshot_TaskCompleted?.Invoke(this, a), userState); }
        public void CancelTaskAsync(ManagedObjectReference _this, object userState) { Async(() => CancelTask(_this), () => CancelTaskCompleted, userState); }
        public void MarkAsTemplateAsync(ManagedObjectReference _this, object userState) { Async(() => MarkAsTemplate(_this), () => MarkAsTemplateCompleted, userState); }
        public void MarkAsVirtualMachineAsync(ManagedObjectReference _this, ManagedObjectReference pool, ManagedObjectReference host, object userState)
        { Async(() => MarkAsVirtualMachine(_this, pool, host), () => MarkAsVirtualMachineCompleted, userState); }
        public void RebootGuestAsync(ManagedObjectReference _this, object userState) { Async(() => RebootGuest(_this), () => RebootGuestCompleted, userState); }
        public void ShutdownGuestAsync(ManagedObjectReference _this, object userState) { Async(() => ShutdownGuest(_this), () => ShutdownGuestCompleted, userState); }
        public void RenameSnapshotAsync(ManagedObjectReference _this, string name, string description, object userState)
        { Async(() => RenameSnapshot(_this, name, description), () => RenameSnapshotCompleted, userState); }
    }
}
