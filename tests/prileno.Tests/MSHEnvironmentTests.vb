Imports System.Data
Imports System.Management.Automation
Imports System.Threading.Tasks
Imports prileno.vVE
Imports prileno.vVE.vMSH
Imports ScvmmStandIn

' The SCVMM server is the stand-in's in-memory model, reached through MSHEnvironment's own PowerShell scripts.
Public Class MSHEnvironmentTests

    Private ReadOnly m_Server As ScvmmServer
    Private ReadOnly m_Environment As MSHEnvironment

    Public Sub New()
        Dim name As String = "vmm" & Guid.NewGuid().ToString("N").Substring(0, 8)
        m_Server = ScvmmServer.Add(name, "LAB\admin", "secret")
        m_Server.AddHost("hv01")
        m_Server.AddVM("hv01", "web01", "Running")
        m_Server.AddVM("hv01", "db01", "PowerOff")
        m_Server.AddTemplate("w2019")
        Dim ve As New VirtualEnvironment With {.ServerAddress = name, .Username = "LAB\admin", .Password = "secret"}
        m_Environment = New MSHEnvironment(ve)
        m_Environment.ConnectEnvironment4Job(ve)
    End Sub

    Private Function Machine(vmName As String) As VirtualMachine
        Return m_Environment.GetVirtualMachineOrTemplate(m_Server.Find("VM", vmName).Properties("ID").Value.ToString(), False)
    End Function

    <Fact>
    Public Sub ConnectsAndListsTheVirtualMachines()
        Dim vms = m_Environment.GetVirtualMachines(True)

        Assert.Equal({"db01", "web01"}, vms.Values.Select(Function(vm) vm.Name).OrderBy(Function(n) n).ToArray())
        Assert.Equal(PowerState.PowerOn, vms.Values.Single(Function(vm) vm.Name = "web01").PowerStatus)
        Assert.Equal("hv01", vms.Values.Single(Function(vm) vm.Name = "db01").VMHost.Name)
    End Sub

    <Fact>
    Public Sub AListedMachineCarriesItsHyperVIdForTheConsole()
        Dim web01 = m_Environment.GetVirtualMachines(True).Values.Single(Function(vm) vm.Name = "web01")

        Assert.Equal(m_Server.Find("VM", "web01").Properties("VMId").Value.ToString(), web01.ConsoleIdentifier)
    End Sub

    <Fact>
    Public Sub StoppingAStoppedMachineSendsNoJob()
        Assert.Equal(VEFunctionsResult.PowerStateFailed, m_Environment.StopVM(Machine("db01"), False))
        Assert.Empty(m_Server.Objects("Job"))
    End Sub

    <Fact>
    Public Sub ARefusedScriptReportsTheReadableSCVMMError()
        Dim template As VirtualMachine = m_Environment.GetVirtualMachineOrTemplateByName("w2019", False)
        Dim sources As New PropertiesToCommit(VirtualEnvironmentType.Microsoft)
        sources.VirtualMachineItem = New VEStructureItem(template.Name, template.Identifier, VEStructureTypes.Template)
        sources.Host = New VEStructureItem("no-such-host", String.Empty, VEStructureTypes.HostSystem)
        sources.VMName = "web02"

        Dim ex = Assert.ThrowsAny(Of Exception)(Function() m_Environment.CloneVM(sources, Nothing))

        Assert.Equal(MSHEnvironment.MSHResources.GetString("_SCVMMErrorCode_406"), ex.Message)
        Assert.IsType(Of RemoteException)(ex.InnerException)
    End Sub

    <Fact>
    Public Sub AMachineWithAQuoteInItsNameIsFoundByName()
        m_Server.AddVM("hv01", "Bob's PC")

        Assert.True(m_Environment.IsExistsVMOrTemplate("Bob's PC"))
    End Sub

    <Fact>
    Public Sub ASynchronousTemplateCopyWhoseCloneFailsReturnsTheError()
        Dim template As VirtualMachine = m_Environment.GetVirtualMachineOrTemplateByName("w2019", False)

        Dim copy = Task.Run(Function() m_Environment.CopyVMTemplate("w2019-copy", String.Empty, template.Identifier, False))

        Assert.True(copy.Wait(TimeSpan.FromSeconds(30)))
        Assert.Equal(CloneCreateResults.ErrorOccurred, copy.Result.Result)
    End Sub

    <Fact>
    Public Sub ATaskEntryWithoutEnvironmentDescribesItself()
        Assert.StartsWith("VMName:,TaskIdentifier:job1,", New TaskEntry("job1", "vm1", TaskSuccessEvent.PowerStateRefresh).ToString())
    End Sub

    Private Shared Function SettingsTable() As DataTable
        Dim table As New DataTable
        For Each column In {"ID", "VEType", "ObjectID", "SettingID"}
            table.Columns.Add(column, GetType(Integer))
        Next
        table.Columns.Add("SettingValue")
        table.Columns.Add("ModifiedFrom")
        Return table
    End Function

    <Fact>
    Public Sub CreateOptionsWithTheirLibraryPathAreSavedAndReadBack()
        Dim options As New CreatePropertiesToCommit(VirtualEnvironmentType.Microsoft) With {.SCVMMFilePath = "D:\VMs", _
            .Cluster = New VEStructureItem("c1", "c1", VEStructureTypes.Cluster), .Datastore = New VEStructureItem("ds1", "ds1", VEStructureTypes.Datastore)}
        Dim table As DataTable = SettingsTable()
        options.PropertiesInDataTable(table, 1, VirtualEnvironmentType.Microsoft, "admin")

        Dim loaded As New CreatePropertiesToCommit(VirtualEnvironmentType.Microsoft)
        loaded.LoadProperties(table.Select())

        Assert.Equal("D:\VMs", loaded.SCVMMFilePath)
    End Sub

    <Fact>
    Public Sub ATemplateWithFiveStoredAdaptersIsSavedAndReadBack()
        Dim stored As DataTable = SettingsTable()
        Dim adapter As String = New NetworkAdapterOptions With {.Network = New VEStructureItem("LAN", "net1", VEStructureTypes.Network)}.ToString()
        stored.Rows.Add(1, VirtualEnvironmentType.Microsoft, 1, VESettings.TemplateNetworkName, "LAN", "admin")
        For Each controller In {VESettings.CloneTemplateNetworkController1, VESettings.CloneTemplateNetworkController2, VESettings.CloneTemplateNetworkController3, VESettings.CloneTemplateNetworkController4}
            stored.Rows.Add(1, VirtualEnvironmentType.Microsoft, 1, controller, adapter, "admin")
        Next
        Dim template As New PropertiesToCommit(VirtualEnvironmentType.Microsoft)
        template.LoadProperties(stored.Select())

        Dim saved As DataTable = SettingsTable()
        template.PropertiesInDataTable(saved, 1, VirtualEnvironmentType.Microsoft, "admin")
        Dim reloaded As New PropertiesToCommit(VirtualEnvironmentType.Microsoft)
        reloaded.LoadProperties(saved.Select())

        Assert.Equal(4, reloaded.Networks.Count)
    End Sub

    <Fact>
    Public Sub ARunningJobWithoutResultObjectIsPolledAsRunning()
        Dim job = m_Server.Add("Job", New Dictionary(Of String, Object) From {{"Status", "Running"}, {"ResultName", Nothing}, {"ResultObjectID", Nothing}, {"ResultObjectTypeName", Nothing}})

        Dim status = m_Environment.GetTaskStatus(job.Properties("ID").Value.ToString(), String.Empty, VEStructureTypes.VirtualMachine)

        Assert.Equal(prileno.vVE.TaskStatus.Running, status.State)
    End Sub

    <Fact>
    Public Sub AMachineIsDeletedBeforeTheEnvironmentWasConnected()
        Dim ve As New VirtualEnvironment With {.ServerAddress = m_Server.Name, .Username = "LAB\admin", .Password = "secret"}
        Dim db01 As New VirtualMachine With {.Identifier = m_Server.Find("VM", "db01").Properties("ID").Value.ToString()}

        ' on a background thread, where DeleteVM starts no job monitor to wait for
        Assert.True(Task.Run(Function() New MSHEnvironment(ve).DeleteVM(db01)).Result)
    End Sub

    <Fact>
    Public Sub ConnectingWithAnEmptyUserNameUsesTheStoredCredentials()
        Dim ve As New VirtualEnvironment With {.ServerAddress = m_Server.Name, .Username = "LAB\admin", .Password = "secret"}

        Assert.True(New MSHEnvironment(ve).ConnectEnvironment(m_Server.Name, String.Empty, String.Empty, ve.Port))
        Assert.Equal("LAB\admin", ve.Username)
    End Sub

End Class
