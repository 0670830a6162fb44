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
    Private ReadOnly m_server As String = "vc-" & Guid.NewGuid().ToString("N") & ".test"
    Private ReadOnly m_host As ManagedObjectReference
    Private ReadOnly m_prod As ManagedObjectReference

    Public Sub New()
        m_inv = New VimInventory("5.5.0") With {.UserName = "admin", .Password = "secret"}
        m_inv.AddRole(-1, "Admin", "System.View", "VirtualMachine.Interact.PowerOn", "VirtualMachine.Interact.PowerOff", _
                      "VirtualMachine.State.CreateSnapshot", "VirtualMachine.State.RevertToSnapshot", "VirtualMachine.Provisioning.MarkAsTemplate")
        m_inv.AddPermission(m_inv.RootFolder, -1)
        Dim dc = m_inv.AddDatacenter("DC1")
        m_host = m_inv.AddHost(dc, "esx1.test")
        m_inv.AddDatastore(m_host, "ds1", 100L << 30, 60L << 30)
        m_prod = m_inv.AddFolder(m_inv.VmFolder(dc), "Prod")
        m_web = m_inv.AddVM(m_prod, m_host, "web01", VirtualMachinePowerState.poweredOff)
        m_inv.SetGuest(m_inv.AddVM(m_prod, m_host, "db01", VirtualMachinePowerState.poweredOn), "Debian GNU/Linux", "db01", "10.0.0.5")
        VimInventory.Register(m_server, m_inv)
        m_env = New ESXEnvironment()
        Assert.True(m_env.ConnectEnvironment4Job(New VirtualEnvironment With {.ServerAddress = m_server, .Username = "admin", .Password = "secret"}))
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

    <Fact>
    Public Sub RootResourcePoolOfAHostIsNamed()
        Dim pool = m_env.GetEnvironmentInfrastructure().Values.SelectMany(AddressOf Flatten).Single(Function(i) i.MyType = VEStructureTypes.ResourcePool)
        Assert.StartsWith("Resources", pool.Name)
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

    <Fact>
    Public Sub VmWithIdeCdRomAndNoScsiControllerIsCreated()
        Dim dc = m_env.GetEnvironmentInfrastructure().Values(0)
        Dim props As New CreatePropertiesToCommit(VirtualEnvironmentType.VMware) With {
            .VMName = "new01", .AddSCSIController = False, .Datastore = dc.Datastores.Values(0), .ResourcePool = New VEStructureItem(),
            .Cluster = New VEStructureItem("esx1.test", dc.Childs.Values(0).Identifier, VEStructureTypes.ComputeResource),
            .Host = New VEStructureItem("esx1.test", m_host.Value, VEStructureTypes.HostSystem),
            .VMFolder = New VEStructureItem("Prod", m_prod.Value, VEStructureTypes.VMFolder)}
        Assert.True(m_env.CreateVM(props))
        Assert.Contains("new01", m_env.GetVirtualMachines().Values.Select(Function(v) v.Name))
    End Sub

    <Fact>
    Public Sub ConnectsToTheGivenPort()
        Dim server As String = "vc-" & Guid.NewGuid().ToString("N") & ".test"
        VimInventory.Register(server & ":8443", m_inv)
        Assert.True(New ESXEnvironment().ConnectEnvironment(server, "admin", "secret", 8443))
    End Sub

    <Fact>
    Public Sub VmWhoseDiskHasNoDatastoreIsListed()
        Dim service As New VimService With {.Url = "https://" & m_server & "/sdk"}
        service.Login(m_inv.Content.sessionManager, "admin", "secret", "en")
        Dim disk As New VirtualDeviceConfigSpec With {.operation = VirtualDeviceConfigSpecOperation.add, .device = New VirtualDisk With {.key = 2000}}
        service.CreateVM_Task(m_prod, New VirtualMachineConfigSpec With {.name = "raw01", .deviceChange = {disk}}, Nothing, m_host)
        Assert.Contains("raw01", m_env.GetVirtualMachines().Values.Select(Function(v) v.Name))
    End Sub

End Class
