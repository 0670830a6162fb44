// Part of the System.Management.Automation stand-in: the cmdlets that the SCVMM model answers (the
// virtualmachinemanager ones the connector's scripts use, and the few core ones around them). Any other name is
// refused by the interpreter with a CommandNotFoundException record.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Management.Automation;
using System.Threading;

namespace ScvmmStandIn
{
    public sealed partial class ScvmmSession
    {
        private Command Lookup(string name)
        {
            switch (name.ToLowerInvariant())
            {
                case "import-module":
                    return (sh, a, input) => a.Text("Name", 0).Equals("virtualmachinemanager", StringComparison.OrdinalIgnoreCase) ? None
                        : throw new ScriptError("The specified module '" + a.Text("Name", 0) + "' was not loaded because no valid module file was found in any module directory.", "Modules_ModuleNotFound,Microsoft.PowerShell.Commands.ImportModuleCommand");
                case "get-executionpolicy": return (sh, a, input) => new object[] { m_executionPolicy };
                case "set-executionpolicy": return (sh, a, input) => { m_executionPolicy = CultureInfo.InvariantCulture.TextInfo.ToTitleCase(a.Text("ExecutionPolicy", 0).ToLowerInvariant()); return None; };
                case "get-date": return (sh, a, input) => new object[] { a.Positional.Count > 0 || a.Has("Date") ? DateTime.Parse(a.Text("Date", 0)) : DateTime.Now };
                case "start-sleep": return (sh, a, input) => { Thread.Sleep(TimeSpan.FromSeconds(Convert.ToDouble(a.Get("Seconds") ?? a.Positional[0]))); return None; };
                case "out-null": return (sh, a, input) => None;
                case "write-output": return (sh, a, input) => input.Concat(a.Positional.SelectMany(Interpreter.Enumerate));
                case "where-object": return (sh, a, input) => input.Where(i => Interpreter.IsTrue(Interpreter.Collapse(sh.Invoke((ScriptBlock)a.Positional[0], i)))).ToList();
                case "foreach-object": return (sh, a, input) => input.SelectMany(i => sh.Invoke((ScriptBlock)(a.Get("Process") ?? a.Positional[0]), i)).ToList();
                case "select-object": return SelectObject;
                case "get-scvmmserver":
                    return (sh, a, input) => string.Equals(a.Text("ComputerName", 0), m_server.Name, StringComparison.OrdinalIgnoreCase)
                        ? new object[] { ScvmmServer.Item(m_server.Name, "FullyQualifiedDomainName", m_server.Name, "Port", 8100, "UserName", m_user) }
                        : throw Error("You cannot contact the VMM management server " + a.Text("ComputerName", 0) + ". (1604)", "1604");
                case "get-scvirtualmachine": return (sh, a, input) => Get("VM", a, "VM");
                case "get-scvmtemplate": return (sh, a, input) => Get("Template", a, "Template");
                case "get-scvmhost": return (sh, a, input) => Get("Host", a, "host", "ComputerName");
                case "get-sclibraryserver": return (sh, a, input) => Get("LibraryServer", a, "library server");
                case "get-sclibraryshare": return (sh, a, input) => Get("LibraryShare", a, "library share");
                case "get-sclogicalnetwork": return (sh, a, input) => Get("LogicalNetwork", a, "logical network").Where(n => !a.Has("VMHost") || Definitions(n).Any(d => ((IList)Prop(d, "HostGroups")).Contains(Prop(a.Get("VMHost"), "VMHostGroup")))).ToList();
                case "get-sclogicalnetworkdefinition": return (sh, a, input) => Definitions(a.Get("LogicalNetwork"));
                case "get-scvmnetwork": return (sh, a, input) => Get("VMNetwork", a, "VM network").Where(n => !a.Has("LogicalNetwork") || SameId(Prop(n, "LogicalNetwork"), a.Get("LogicalNetwork"))).ToList();
                case "get-scvmsubnet": return (sh, a, input) => m_server.Objects("VMSubnet").Where(s => SameId(Prop(s, "VMNetwork"), a.Get("VMNetwork"))).ToList();
                case "get-scvirtualnetworkadapter": return (sh, a, input) => Parts(a, "VirtualNetworkAdapters");
                case "get-scvirtualharddisk": return (sh, a, input) => Parts(a, "VirtualHardDisks");
                case "get-scvirtualdvddrive": return (sh, a, input) => Parts(a, "VirtualDVDDrives");
                case "get-scvirtualcomport": return (sh, a, input) => Parts(a, "VirtualCOMPorts");
                case "get-scvirtualscsiadapter": return (sh, a, input) => Parts(a, "VirtualSCSIAdapters");
                case "get-scjob": return GetJob;
                case "stop-scjob": return StopJob;
                case "start-scvirtualmachine": return Power("Start virtual machine", "Running", "PowerOff", "Saved");
                case "stop-vm":
                case "stop-scvirtualmachine":
                    return (sh, a, input) => Power(a.Has("Shutdown") ? "Shut down virtual machine" : "Stop virtual machine", "PowerOff", a.Has("Shutdown") ? new[] { "Running" } : new[] { "Running", "Paused" })(sh, a, input);
                case "suspend-scvirtualmachine": return Power("Pause virtual machine", "Paused", "Running");
                case "resume-scvirtualmachine": return Power("Resume virtual machine", "Running", "Paused");
                case "reset-scvirtualmachine": return Power("Reset virtual machine", "Running", "Running");
                case "restart-scvirtualmachine": return Power("Restart virtual machine", "Running", "Running");
                case "savestate-scvirtualmachine": return Power("Save state of virtual machine", "Saved", "Running", "Paused");
                case "discardsavedstate-scvirtualmachine": return Power("Discard saved state of virtual machine", "PowerOff", "Saved");
                case "repair-scvirtualmachine": return Power("Repair virtual machine", null);
                case "remove-scvirtualmachine": return Remove("VM", "Remove virtual machine");
                case "remove-scvmtemplate": return Remove("Template", "Remove template");
                case "new-scvirtualmachine": return NewVM;
                case "set-scvirtualmachine": return SetVM;
                case "new-scvirtualnetworkadapter": return NewNic;
                case "remove-scvirtualnetworkadapter":
                    return (sh, a, input) => { foreach (object nic in Targets(a, input, "VirtualNetworkAdapter")) foreach (var vm in m_server.Objects("VM")) ((IList)Prop(vm, "VirtualNetworkAdapters")).Remove(nic); return None; };
            }
            return null;
        }

        private static readonly object[] None = new object[0];

        private static ScriptError Error(string message, string code) => new ScriptError(message, code + ",Microsoft.SystemCenter.VirtualMachineManager.Cmdlets");

        private static object Prop(object item, string name) => ScvmmServer.Prop(item, name);

        private static bool SameId(object a, object b) => a != null && b != null && Equals(Prop(a, "ID"), Prop(b, "ID"));

        /// <summary>-ID finds exactly one object or fails with 2915; -Name (or the positional value) filters.</summary>
        private List<object> Get(string kind, CommandArgs a, string noun, string nameParameter = "Name")
        {
            IEnumerable<PSObject> items = m_server.Objects(kind);
            if (a.Has("ID"))
            {
                PSObject found = items.FirstOrDefault(o => string.Equals(Prop(o, "ID").ToString(), a.Text("ID"), StringComparison.OrdinalIgnoreCase));
                if (found == null) throw Error("Unable to find the specified " + noun + " '" + a.Text("ID") + "'. (2915)", "2915");
                return new List<object> { found };
            }
            string name = a.Text(nameParameter, 0) ?? a.Text("Name");
            if (name != null) items = items.Where(o => string.Equals(Prop(o, "Name") as string, name, StringComparison.OrdinalIgnoreCase));
            if (kind == "VM" && a.Has("VMHost")) items = items.Where(o => Equals(Prop(o, "HostId"), Prop(a.Get("VMHost"), "ID")));
            return items.Cast<object>().ToList();
        }

        private List<object> Definitions(object logicalNetwork)
            => m_server.Objects("LogicalNetworkDefinition").Where(d => SameId(Prop(d, "LogicalNetwork"), logicalNetwork)).Cast<object>().ToList();

        private IEnumerable<object> Parts(CommandArgs a, string property)
        {
            object owner = a.Get("VM") ?? a.Get("VMTemplate") ?? throw Error("A value for the parameter VM or VMTemplate is missing. (406)", "406");
            return Interpreter.Enumerate(Prop(owner, property)).ToList();
        }

        private List<object> Targets(CommandArgs a, List<object> input, string parameter)
        {
            var targets = input.Concat(Interpreter.Enumerate(a.Get(parameter))).ToList();
            if (targets.Count == 0) throw Error("A value for the parameter " + parameter + " is missing. (406)", "406");
            return targets;
        }

        private PSObject Model(string kind, object item)
            => m_server.Objects(kind).FirstOrDefault(o => SameId(o, item)) ?? throw Error("Unable to find the specified object '" + item + "'. (2915)", "2915");

        private IEnumerable<object> SelectObject(Interpreter sh, CommandArgs a, List<object> input)
        {
            var columns = Interpreter.Enumerate(a.Get("Property") ?? (a.Positional.Count > 0 ? a.Positional[0] : null)).ToList();
            var result = input.Select(item =>
            {
                var row = new PSObject();
                foreach (object column in columns)
                {
                    if (Interpreter.Unwrap(column) is Hashtable calculated)
                        row.Properties.Add(new PSNoteProperty(calculated["Name"].ToString(), Interpreter.Collapse(sh.Invoke((ScriptBlock)calculated["Expression"], item))));
                    else
                        row.Properties.Add(new PSNoteProperty(column.ToString(), Prop(item, column.ToString())));
                }
                return (object)row;
            }).ToList();
            if (a.Has("First")) result = result.Take(Convert.ToInt32(a.Get("First"))).ToList();
            return result;
        }

        // ------------------------------------------------------------ jobs

        private IEnumerable<object> GetJob(Interpreter sh, CommandArgs a, List<object> input)
        {
            CompleteDueJobs();
            IEnumerable<PSObject> jobs = m_server.Objects("Job");
            if (a.Has("ID")) return jobs.Where(j => Prop(j, "ID").ToString().Equals(a.Text("ID"), StringComparison.OrdinalIgnoreCase)).ToList();
            if (a.Has("Newest")) jobs = jobs.Where(j => (DateTime)Prop(j, "StartTime") >= DateTime.Now.AddHours(-Convert.ToDouble(a.Get("Newest"))));
            return jobs.Reverse().ToList();
        }

        private IEnumerable<object> StopJob(Interpreter sh, CommandArgs a, List<object> input)
        {
            foreach (PSObject job in Targets(a, input, "Job").Select(j => Model("Job", j)))
            {
                if (!m_server.PendingJobs.Remove(job)) continue;
                Finish(job, "Canceled", string.Empty);
            }
            return None;
        }

        /// <summary>
        /// Checks now, changes the model when the job ends. Without -RunAsynchronously the cmdlet waits for the end;
        /// -JobVariable names the variable that gets the job. Returns the object the job works on.
        /// </summary>
        private PSObject StartJob(Interpreter sh, CommandArgs a, string name, PSObject target, Action change)
        {
            var job = ScvmmServer.Item(name, "Description", name, "Status", "Running", "StatusString", "Running", "StartTime", DateTime.Now, "EndTime", null,
                "ProgressValue", 0, "ResultName", Prop(target, "Name") ?? string.Empty, "ResultObjectID", Prop(target, "ID"), "ResultObjectTypeName", Prop(target, "ObjectType") ?? string.Empty,
                "TargetName", Prop(target, "Name") ?? string.Empty, "TargetObjectID", Prop(target, "ID"), "Owner", m_user, "ErrorInfo", string.Empty);
            m_server.Objects("Job").Add(job);
            m_server.PendingJobs[job] = new KeyValuePair<DateTime, Action>(DateTime.Now + m_server.JobDuration, change);
            if (a.Has("JobVariable")) sh[a.Text("JobVariable")] = job;
            if (!a.Has("RunAsynchronously") && !a.Has("RunAsync") && m_server.JobDuration > TimeSpan.Zero) Thread.Sleep(m_server.JobDuration);
            CompleteDueJobs();
            return target;
        }

        private void CompleteDueJobs()
        {
            foreach (var pending in m_server.PendingJobs.Where(p => p.Value.Key <= DateTime.Now).ToList())
            {
                m_server.PendingJobs.Remove(pending.Key);
                try
                {
                    pending.Value.Value();
                    Finish(pending.Key, "Completed", string.Empty);
                }
                catch (ScriptError e)
                {
                    Finish(pending.Key, "Failed", e.Message);
                }
            }
        }

        private static void Finish(PSObject job, string status, string error)
        {
            job.Properties["Status"].Value = status;
            job.Properties["StatusString"].Value = status;
            job.Properties["ErrorInfo"].Value = error;
            job.Properties["EndTime"].Value = DateTime.Now;
            if (status == "Completed") job.Properties["ProgressValue"].Value = 100;
        }

        // ------------------------------------------------------------ virtual machines

        /// <summary>A power action on each machine given: allowed only from the listed states (1730); to = Nothing repairs.</summary>
        private Command Power(string jobName, string to, params string[] from)
        {
            return (sh, a, input) => Targets(a, input, "VM").Select(item =>
            {
                PSObject vm = Model("VM", item);
                string status = (string)Prop(vm, "Status");
                if (from.Length > 0 && !from.Contains(status, StringComparer.OrdinalIgnoreCase))
                    throw Error("The virtual machine " + Prop(vm, "Name") + " is " + status + "; this action is not allowed in that state. (1730)", "1730");
                if (jobName.StartsWith("Shut") || jobName.StartsWith("Restart"))
                    if (!Convert.ToBoolean(Prop(vm, "HasVMAdditions"))) throw Error("The virtual machine " + Prop(vm, "Name") + " has no guest services for this action. (1730)", "1730");
                return (object)StartJob(sh, a, jobName, vm, () =>
                {
                    string next = to ?? (status.EndsWith("Failed") ? "PowerOff" : status);
                    vm.Properties["Status"].Value = next;
                    vm.Properties["StatusString"].Value = next;
                });
            }).ToList();
        }

        private Command Remove(string kind, string jobName)
        {
            return (sh, a, input) =>
            {
                foreach (object item in Targets(a, input, kind == "VM" ? "VM" : "VMTemplate"))
                {
                    PSObject target = Model(kind, item);
                    if (kind == "VM" && !new[] { "PowerOff", "Saved" }.Contains((string)Prop(target, "Status")) && !((string)Prop(target, "Status")).EndsWith("Failed"))
                        throw Error("The virtual machine " + Prop(target, "Name") + " must be stopped before it is removed. (1730)", "1730");
                    StartJob(sh, a, jobName, target, () => m_server.Objects(kind).Remove(target));
                }
                return None;
            };
        }

        private IEnumerable<object> NewVM(Interpreter sh, CommandArgs a, List<object> input)
        {
            object source = a.Get("VMTemplate") ?? a.Get("VM") ?? throw Error("A value for the parameter VMTemplate or VM is missing. (406)", "406");
            PSObject model = Model(a.Has("VMTemplate") ? "Template" : "VM", source);
            if (a.Has("VM") && (string)Prop(model, "Status") != "PowerOff")
                throw Error("The virtual machine " + Prop(model, "Name") + " must be stopped before it is cloned. (1730)", "1730");
            object host = a.Get("VMHost") ?? throw Error("A value for the parameter VMHost is missing. (406)", "406");
            string name = a.Text("Name") ?? throw Error("A value for the parameter Name is missing. (406)", "406");
            var values = new Dictionary<string, object> { ["Host"] = Prop(Model("Host", host), "Name"), ["Name"] = name, ["Description"] = a.Text("Description") ?? string.Empty };
            foreach (string copied in new[] { "CPUCount", "Memory", "OperatingSystem", "HasVMAdditions" }) values[copied] = Prop(model, copied);
            // The machine exists at once as a model object (so that the job names it), but is listed when the job ends.
            PSObject vm = m_server.Add("VM", values, false);
            if (!string.IsNullOrEmpty(a.Text("Path"))) vm.Properties["Location"].Value = a.Text("Path") + "\\" + name;
            return new object[] { StartJob(sh, a, "Create virtual machine", vm, () =>
            {
                if (a.Has("StartVM")) { vm.Properties["Status"].Value = "Running"; vm.Properties["StatusString"].Value = "Running"; }
                m_server.Objects("VM").Add(vm);
            }) };
        }

        private IEnumerable<object> SetVM(Interpreter sh, CommandArgs a, List<object> input)
        {
            return Targets(a, input, "VM").Select(item =>
            {
                PSObject vm = Model("VM", item);
                foreach (string property in new[] { "Name", "Description", "CPUCount", "Memory" })
                    if (a.Has(property)) vm.Properties[property].Value = Convert.ChangeType(a.Get(property), vm.Properties[property].Value.GetType(), CultureInfo.InvariantCulture);
                return (object)StartJob(sh, a, "Change properties of virtual machine", vm, () => { });
            }).ToList();
        }

        private IEnumerable<object> NewNic(Interpreter sh, CommandArgs a, List<object> input)
        {
            PSObject vm = Model("VM", a.Get("VM") ?? throw Error("A value for the parameter VM is missing. (406)", "406"));
            IList nics = (IList)Prop(vm, "VirtualNetworkAdapters");
            PSObject nic = ScvmmServer.Nic();
            nic.Properties["SlotId"].Value = nics.Count;
            if (a.Has("MACAddress")) nic.Properties["MACAddress"].Value = a.Text("MACAddress");
            if (a.Has("MACAddressType")) nic.Properties["MACAddressType"].Value = a.Text("MACAddressType");
            if (a.Has("VirtualNetworkAdapterType")) nic.Properties["VirtualNetworkAdapterType"].Value = a.Text("VirtualNetworkAdapterType");
            if (a.Has("LogicalNetwork")) nic.Properties.Add(new PSNoteProperty("LogicalNetwork", Prop(a.Get("LogicalNetwork"), "Name")));
            nics.Add(nic);
            return new object[] { nic };
        }
    }
}
