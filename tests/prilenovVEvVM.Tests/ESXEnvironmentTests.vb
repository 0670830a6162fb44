Imports prileno.vVE
Imports prileno.vVE.vVM
Imports Vim25Api

''' <summary>
''' ESXEnvironment against the Vim25Api stand-in: one vCenter with a datacenter, a host, a folder and two VMs.
''' </summary>
Public Class ESXEnvironmentTests

    Private ReadOnly m_env As ESXEnvironment
    Private ReadOnly m_inv As VimInventory
    Private ReadOnly m_web As ManagedObjectReference

    Public Sub New()
        Dim server As String = "vc-" & Guid.NewGuid().ToString("N") & ".test"
        m_inv = New VimInventory("5.5.0") With {.UserName = "admin", .Password = "secret"}
        m_inv.AddRole(-1, "Admin", "System.View", "VirtualMachine.Interact.PowerOn", "VirtualMachine.Interact.PowerOff", _
                      "VirtualMachine.State.CreateSnapshot", "VirtualMachine.State.RevertToSnapshot", "VirtualMachine.Provisioning.MarkAsTemplate")
        m_inv.AddPermission(m_inv.RootFolder, -1)
        Dim dc = m_inv.AddDatacenter("DC1")
        Dim host = m_inv.AddHost(dc, "esx1.test")
        m_inv.AddDatastore(host, "ds1", 100L << 30, 60L << 30)
        Dim prod = m_inv.AddFolder(m_inv.VmFolder(dc), "Prod")
        m_web = m_inv.AddVM(prod, host, "web01", VirtualMachinePowerState.poweredOff)
        m_inv.SetGuest(m_inv.AddVM(prod, host, "db01", VirtualMachinePowerState.poweredOn), "Debian GNU/Linux", "db01", "10.0.0.5")
        VimInventory.Register(server, m_inv)
        m_env = New ESXEnvironment()
        Assert.True(m_env.ConnectEnvironment4Job(New VirtualEnvironment With {.ServerAddress = server, .Username = "admin", .Password = "secret"}))
    End Sub

    Private Function Web() As VirtualMachine
        Return m_env.GetVirtualMachineOrTemplate(m_web.Value, True)
    End Function

    <Fact>
    Public Sub ListsTheVmsAndFolders()
        Dim vms = m_env.GetVirtualMachines()
        Assert.Equal({"db01", "web01"}, vms.Values.Select(Function(v) v.Name).OrderBy(Function(n) n).ToArray())
        Dim db = vms.Values.Single(Function(v) v.Name = "db01")
        Assert.Equal(PowerState.PowerOn, db.PowerStatus)
        Assert.Equal("10.0.0.5", db.NetworkAdapter.Values(0).IP_v4)

        Dim tree = m_env.GetVmAndTemplatesView(Nothing, False)
        Dim prod = Flatten(tree).Single(Function(i) i.Name = "Prod")
        Assert.Equal(2, prod.VMsAndTemplates.Count)
    End Sub

    Private Shared Iterator Function Flatten(item As VEStructureItem) As IEnumerable(Of VEStructureItem)
        Yield item
        If item.Childs Is Nothing Then Return
        For Each child In item.Childs.Values
            For Each i In Flatten(child)
                Yield i
            Next
        Next
    End Function

    <Fact>
    Public Sub SnapshotIsCreatedAndReverted()
        Assert.Equal(VEFunctionsResult.Complete, m_env.CreateSnapshotOfVM(Web(), "before update", "clean", False, False, False))
        Dim snapshot = m_env.GetCurrentSnapshot(Web())
        Assert.Equal("before update", snapshot.Name)
        m_env.StartVM(Web(), False)

        Assert.Equal(VEFunctionsResult.Complete, m_env.RevertToSnapshotOfVM(snapshot, Nothing, False, False))
        Assert.Equal(PowerState.PowerOff, Web().PowerStatus)
    End Sub

    <Fact>
    Public Sub FailingTaskReportsItsFault()
        Assert.True(m_env.ConvertVMInTemplateSynchron(Web()))
        VEConnector.LastErrorDescription = String.Empty
        Assert.Equal(VEFunctionsResult.ErrorOccurred, m_env.StartVM(Web(), False))
        Assert.Contains("not supported", VEConnector.LastErrorDescription)
    End Sub

End Class
