' Holds the settings for creating a virtual machine in a virtual environment and converts them to
' and from generic setting rows. The settings cover eight target locations as VEStructureItem
' values, disk format, power-on, network adapters, SCVMM storage flags and guest OS customization.
' A caller normally builds it with New(VEType), which runs Clear and then Initialize so every
' location item exists before LoadProperties writes names and identifiers into them.
' LoadProperties reads rows keyed by SettingID and PropertiesInDataTable appends rows in the same
' SettingID/SettingValue shape, so values written by one can be read back by the other. Clone and
' Copy produce a separate instance by copying each location item, each network adapter and the
' guest customization properties.
Imports prileno.vVE.GuestCustomization

''' <summary>
''' Exposes plain public fields with no property logic, so the only way they get consistent defaults
''' is through Clear, Initialize or the constructors that call them.
''' </summary>
Public Class PropertiesToCommit
    Implements ICloneable

#Region "Members"
    ''' <summary>
    ''' The eight location items stay Nothing after Clear() and get their instances only in
    ''' Initialize; LoadProperties and PropertiesInDataTable dereference them without null checks.
    ''' </summary>
    Public Environment As VEStructureItem = Nothing
    Public Datacenter As VEStructureItem = Nothing
    Public Datastore As VEStructureItem = Nothing
    Public Cluster As VEStructureItem = Nothing
    Public Host As VEStructureItem = Nothing
    Public ResourcePool As VEStructureItem = Nothing
    Public VMFolder As VEStructureItem = Nothing
    ''' <summary>
    ''' Initialize sets its MyType to VirtualMachine, but a TemplateVMType row in LoadProperties can
    ''' replace it with any other VEStructureTypes name.
    ''' </summary>
    Public VirtualMachineItem As VEStructureItem = Nothing
    ''' <summary>
    ''' Clear resets this to -1, and a TemplateHardDiskFormatID row overwrites it with whatever
    ''' integer the row holds; it is written back with ToString and read with Convert.ToInt32.
    ''' </summary>
    Public HardDiskFormat As Integer = -1
    ''' <summary>
    ''' Has no initializer; Clear and Initialize set it to False, and it travels through rows as the
    ''' TemplatePowerOnByCreate setting.
    ''' </summary>
    Public PowerOn As Boolean
    Public VMDescription As String
    ''' <summary>
    ''' Initialize resets this to an empty string but Clear() does not, and neither LoadProperties
    ''' nor PropertiesInDataTable reads or writes it, so it only survives through Clone.
    ''' </summary>
    Public VMName As String
    ''' <summary>
    ''' Keyed by adapter position: LoadProperties puts the adapter assembled from the
    ''' TemplateNetwork rows at key 0 and the CloneTemplateNetworkController1 to 4 rows at keys 1 to
    ''' 4, while Clone renumbers the keys from 0.
    ''' </summary>
    Public Networks As SortedList(Of Integer, NetworkAdapterOptions)
    ''' <summary>
    ''' When True, PropertiesInDataTable writes no network controller rows at all, only this flag
    ''' itself.
    ''' </summary>
    Public UseSameNetworksAsSource As Boolean
#End Region

#Region "Methods"

    ''' <summary>
    ''' Neither Clear nor Initialize touches this value and it is not written to or read from rows;
    ''' Clone is the only method that carries it over.
    ''' </summary>
    Public TreenodeItemID As Integer
    ''' <summary>
    ''' The four SCVMM fields round-trip as strings through VELogicHelperClass.BooleanToString and
    ''' StringToBoolean, apart from the file path, which is stored as text.
    ''' </summary>
    Public SCVMMStoreInLibrary As Boolean = False
    Public SCVMMFilePath As String = Nothing
    Public SCVMMAddPathToList As Boolean = False
    Public SCVMMPinToPath As Boolean = False

    ''' <summary>
    ''' Together with GuestCustomizationCustomizeGuestOS this gates the guest customization rows:
    ''' PropertiesInDataTable writes them only when the family is not Unsupported and customization
    ''' is True.
    ''' </summary>
    Public GuestCustomizationOsFamily As GuestOsFamily
    Public GuestCustomizationCustomizeGuestOS As Boolean = False
    ''' <summary>
    ''' Clear and Initialize each replace this with a new instance, and Clone and
    ''' PropertiesInDataTable read members of it directly, so it must not be set to Nothing by
    ''' callers.
    ''' </summary>
    Public GuestCustomizationProperties As GuestCustomizationProperties = Nothing

#Region "Constructors"

    ''' <summary>
    ''' Leaves all eight location items Nothing, so an instance built this way must get Initialize
    ''' or Clear(VEType) before LoadProperties or PropertiesInDataTable is used.
    ''' </summary>
    Public Sub New()
        Me.Clear()
    End Sub

    ''' <summary>
    ''' Gives a ready-to-load instance: Clear resets every value and Initialize then creates the
    ''' eight location items tagged with VEType.
    ''' </summary>
    Public Sub New(VEType As VirtualEnvironmentType)
        Me.Clear(VEType)
    End Sub
#End Region

    ''' <summary>
    ''' Resets everything except TreenodeItemID and VMName to defaults and drops the location items
    ''' to Nothing; callers that need them usable afterwards should use Clear(VEType) instead.
    ''' </summary>
    Public Sub Clear()
        Me.Environment = Nothing
        Me.Datacenter = Nothing
        Me.Datastore = Nothing
        Me.Cluster = Nothing
        Me.Host = Nothing
        Me.ResourcePool = Nothing

        Me.VMFolder = Nothing
        Me.VirtualMachineItem = Nothing
        Me.HardDiskFormat = -1

        Me.PowerOn = False
        Me.VMDescription = String.Empty
        ' Assigns a new list instead of emptying the old one, so a list reference taken from this
        ' field earlier keeps its adapters.
        Me.Networks = New SortedList(Of Integer, NetworkAdapterOptions)
        Me.UseSameNetworksAsSource = False

        Me.SCVMMStoreInLibrary = False
        Me.SCVMMFilePath = Nothing
        ' These fields are Boolean, so assigning Nothing stores False; the same holds for
        ' GuestCustomizationCustomizeGuestOS below.
        Me.SCVMMAddPathToList = Nothing
        Me.SCVMMPinToPath = Nothing

        Me.GuestCustomizationOsFamily = GuestOsFamily.Unsupported
        Me.GuestCustomizationCustomizeGuestOS = Nothing
        Me.GuestCustomizationProperties = New GuestCustomizationProperties
    End Sub

    ''' <summary>
    ''' The order matters: Clear sets the location items to Nothing and Initialize then recreates
    ''' them, so reversing the calls would leave them Nothing.
    ''' </summary>
    Public Sub Clear(ByVal VEType As VirtualEnvironmentType)
        Me.Clear()
        Me.Initialize(VEType)
    End Sub

    ''' <summary>
    ''' Builds all eight location items from one template carrying VEType, giving each its own
    ''' MyType, and then resets the scalar, network, SCVMM and guest customization settings much
    ''' like Clear does.
    ''' </summary>
    Public Sub Initialize(ByVal VEType As VirtualEnvironmentType)
        ' The With block works on a throwaway VEStructureItem whose only configured member is
        ' VEType; each field receives the result of its own Copy call and then has its MyType set.
        With New VEStructureItem
            .VEType = VEType

            Me.Environment = .Copy
            Me.Environment.MyType = VEStructureTypes.VirtualEnvironment

            Me.Datacenter = .Copy
            Me.Datacenter.MyType = VEStructureTypes.Datacenter

            Me.Datastore = .Copy
            Me.Datastore.MyType = VEStructureTypes.Datastore

            Me.Cluster = .Copy
            ' Cluster is the only item tagged UnKnown here; a TemplateClusterType row in
            ' LoadProperties can set its actual type, and PropertiesInDataTable writes that type
            ' back by name.
            Me.Cluster.MyType = VEStructureTypes.UnKnown

            Me.Host = .Copy
            Me.Host.MyType = VEStructureTypes.HostSystem

            Me.ResourcePool = .Copy
            Me.ResourcePool.MyType = VEStructureTypes.ResourcePool

            Me.VMFolder = .Copy
            Me.VMFolder.MyType = VEStructureTypes.VMFolder

            Me.VirtualMachineItem = .Copy
            Me.VirtualMachineItem.MyType = VEStructureTypes.VirtualMachine

        End With

        ' Only VMware resets the disk format here; for other environment types the current value
        ' stays, which after Clear(VEType) is already -1 but is kept as is when Initialize is
        ' called on its own.
        If VEType = VirtualEnvironmentType.VMware Then Me.HardDiskFormat = -1

        Me.PowerOn = False
        Me.VMDescription = String.Empty
        Me.VMName = String.Empty
        ' Empties the existing list in place rather than replacing it, and skips the step when the
        ' field is Nothing so Initialize can run on an instance whose list was never set.
        If Not Me.Networks Is Nothing Then Me.Networks.Clear()
        Me.UseSameNetworksAsSource = False

        Me.SCVMMStoreInLibrary = False
        Me.SCVMMFilePath = Nothing
        Me.SCVMMAddPathToList = Nothing
        Me.SCVMMPinToPath = Nothing

        Me.GuestCustomizationOsFamily = GuestOsFamily.Unsupported
        Me.GuestCustomizationCustomizeGuestOS = Nothing
        Me.GuestCustomizationProperties = New GuestCustomizationProperties
    End Sub

    ''' <summary>
    ''' Starts from a new instance built by New(), so any location item that is Nothing in the
    ''' source stays Nothing in the result, and then copies values field by field.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim Ptc As PropertiesToCommit = New PropertiesToCommit

        With Ptc
            ' Each location item is copied through its own Copy method only when present; the
            ' Nothing checks are needed because New() leaves these fields Nothing.
            If Not Me.Cluster Is Nothing Then .Cluster = Me.Cluster.Copy
            If Not Me.Datacenter Is Nothing Then .Datacenter = Me.Datacenter.Copy
            If Not Me.Datastore Is Nothing Then .Datastore = Me.Datastore.Copy
            If Not Me.Environment Is Nothing Then .Environment = Me.Environment.Copy
            If Not Me.Host Is Nothing Then .Host = Me.Host.Copy
            If Not Me.ResourcePool Is Nothing Then .ResourcePool = Me.ResourcePool.Copy
            If Not Me.VirtualMachineItem Is Nothing Then .VirtualMachineItem = Me.VirtualMachineItem.Copy
            If Not Me.VMFolder Is Nothing Then .VMFolder = Me.VMFolder.Copy

            .HardDiskFormat = Me.HardDiskFormat
            .PowerOn = Me.PowerOn
            .VMDescription = Me.VMDescription
            .VMName = Me.VMName

            ' If the source list is Nothing the clone keeps the empty list created by its
            ' constructor instead of getting Nothing.
            If Not Me.Networks Is Nothing Then
                .Networks = New SortedList(Of Integer, NetworkAdapterOptions)
                Dim Nao As NetworkAdapterOptions
                With .Networks
                    ' SortedList.Values enumerates in ascending key order and each copy is added
                    ' under the current count, so keys are renumbered from 0; for example source
                    ' keys 1, 3 and 4 become 0, 1 and 2 in the clone.
                    For Each Nao In Me.Networks.Values
                        .Add(.Count, Nao.Copy)
                    Next
                End With
            End If
            .UseSameNetworksAsSource = Me.UseSameNetworksAsSource

            .TreenodeItemID = Me.TreenodeItemID
            ' These fields and the ones below are read without the Me qualifier, which in VB still
            ' refers to this instance's fields, not the clone's.
            .SCVMMStoreInLibrary = SCVMMStoreInLibrary
            .SCVMMFilePath = SCVMMFilePath
            .SCVMMAddPathToList = SCVMMAddPathToList
            .SCVMMPinToPath = SCVMMPinToPath

            .GuestCustomizationOsFamily = GuestCustomizationOsFamily
            .GuestCustomizationCustomizeGuestOS = GuestCustomizationCustomizeGuestOS
            ' Requires GuestCustomizationProperties to be non-Nothing, which holds after Clear or
            ' Initialize but not if a caller has assigned Nothing to it.
            .GuestCustomizationProperties = GuestCustomizationProperties.Copy

        End With

        Return Ptc

    End Function

    ''' <summary>
    ''' Typed wrapper over Clone so callers get a PropertiesToCommit without casting from Object.
    ''' </summary>
    Public Function Copy() As PropertiesToCommit
        Return CType(Me.Clone, PropertiesToCommit)
    End Function

    ''' <summary>
    ''' Applies setting rows onto the current values by SettingID; settings absent from the rows
    ''' keep whatever Clear or Initialize left, so the instance should be initialized for the right
    ''' environment type first.
    ''' </summary>
    Public Sub LoadProperties(ByVal Settings As DataRow())
        ' A Nothing array leaves every value untouched, and an empty array has the same effect
        ' because the loop body never runs.
        If Settings Is Nothing Then Return
        Dim loadNetworkAdapterOptions As Boolean
        ' Accumulates the adapter described by the TemplateNetwork and adapter option rows across
        ' the whole loop; it is stored only once, after all rows are seen.
        Dim nao As New NetworkAdapterOptions
        ' Created on the first run-once row only, so a row set without such rows leaves the
        ' existing RunOnceCommands unchanged.
        Dim AddEmtyRunOnceCommand As SortedList(Of Integer, String) = Nothing
        nao.Network = New VEStructureItem(String.Empty, String.Empty, VEStructureTypes.Network)

        With Me
            For Each drCurrent As DataRow In Settings
                ' SettingIDs with no matching case are ignored; rows are applied in array order,
                ' so if two rows carry the same scalar setting the later one wins.
                Select Case Convert.ToInt32(drCurrent.Item("SettingID"))
                    Case VESettings.TemplateEnvironmentID : .Environment.Identifier = drCurrent.Item("SettingValue").ToString()
                    Case VESettings.TemplateEnvironmentName : .Environment.Name = drCurrent.Item("SettingValue").ToString()

                    Case VESettings.TemplateVMIdentifier : .VirtualMachineItem.Identifier = drCurrent.Item("SettingValue").ToString()
                    Case VESettings.TemplateVMName : .VirtualMachineItem.Name = drCurrent.Item("SettingValue").ToString()
                    ' Enum.Parse throws for a name not in VEStructureTypes and nothing here
                    ' catches it, so one bad type value aborts the load with the earlier rows
                    ' already applied.
                    Case VESettings.TemplateVMType : .VirtualMachineItem.MyType = CType([Enum].Parse(GetType(VEStructureTypes), drCurrent.Item("SettingValue").ToString), VEStructureTypes)

                    Case VESettings.TemplateDatacenterIdentifier : .Datacenter.Identifier = drCurrent.Item("SettingValue").ToString()
                    Case VESettings.TemplateDatacenterName : .Datacenter.Name = drCurrent.Item("SettingValue").ToString()

                    Case VESettings.TemplateVMFolderIdentifier : .VMFolder.Identifier = drCurrent.Item("SettingValue").ToString()
                    Case VESettings.TemplateVMFolderName : .VMFolder.Name = drCurrent.Item("SettingValue").ToString()

                    Case VESettings.TemplateClusterIdentifier : .Cluster.Identifier = drCurrent.Item("SettingValue").ToString()
                    Case VESettings.TemplateClusterType : .Cluster.MyType = CType([Enum].Parse(GetType(VEStructureTypes), drCurrent.Item("SettingValue").ToString), VEStructureTypes)
                    Case VESettings.TemplateClusterName : .Cluster.Name = drCurrent.Item("SettingValue").ToString()

                    Case VESettings.TemplateHostIdentifier : .Host.Identifier = drCurrent.Item("SettingValue").ToString()
                    Case VESettings.TemplateHostName : .Host.Name = drCurrent.Item("SettingValue").ToString()

                    Case VESettings.TemplateDatastoreIdentifier : .Datastore.Identifier = drCurrent.Item("SettingValue").ToString()
                    Case VESettings.TemplateDatastoreName : .Datastore.Name = drCurrent.Item("SettingValue").ToString()
                    Case VESettings.TemplateDatastoreType : .Datastore.MyType = CType([Enum].Parse(GetType(VEStructureTypes), drCurrent.Item("SettingValue").ToString), VEStructureTypes)

                    Case VESettings.TemplateResourcePoolIdentifier : .ResourcePool.Identifier = drCurrent.Item("SettingValue").ToString()
                    Case VESettings.TemplateResourcePoolName : .ResourcePool.Name = drCurrent.Item("SettingValue").ToString()

                    ' Either the identifier or the name row marks the key 0 adapter for storing;
                    ' the MAC address and Wake-on-LAN rows alone change nao but do not trigger its
                    ' addition.
                    Case VESettings.TemplateNetworkIdentifier
                        loadNetworkAdapterOptions = True
                        nao.Network.Identifier = drCurrent.Item("SettingValue").ToString

                    Case VESettings.TemplateNetworkName
                        loadNetworkAdapterOptions = True
                        nao.Network.Name = drCurrent.Item("SettingValue").ToString

                    Case VESettings.TemplateHardDiskFormatID : .HardDiskFormat = Convert.ToInt32(drCurrent.Item("SettingValue"))
                    Case VESettings.TemplatePowerOnByCreate : .PowerOn = VELogicHelperClass.StringToBoolean(drCurrent.Item("SettingValue").ToString)

                    ' These two options apply to the same key 0 adapter as the network identifier
                    ' and name, regardless of the order in which the rows arrive.
                    Case VESettings.TemplateUseMACAddress : nao.UseMACAddress = VELogicHelperClass.StringToBoolean(drCurrent.Item("SettingValue").ToString)
                    Case VESettings.TemplateEnableWakeOnLan : nao.WakeOnLanEnabled = VELogicHelperClass.StringToBoolean(drCurrent.Item("SettingValue").ToString)

                    ' Each controller row is parsed by the NetworkAdapterOptions string
                    ' constructor; SortedList.Add throws if the key is already in the list, for
                    ' example when loading twice without Initialize emptying Networks.
                    Case VESettings.CloneTemplateNetworkController1 : .Networks.Add(1, New NetworkAdapterOptions(drCurrent.Item("SettingValue").ToString))
                    Case VESettings.CloneTemplateNetworkController2 : .Networks.Add(2, New NetworkAdapterOptions(drCurrent.Item("SettingValue").ToString))
                    Case VESettings.CloneTemplateNetworkController3 : .Networks.Add(3, New NetworkAdapterOptions(drCurrent.Item("SettingValue").ToString))
                    Case VESettings.CloneTemplateNetworkController4 : .Networks.Add(4, New NetworkAdapterOptions(drCurrent.Item("SettingValue").ToString))

                    Case VESettings.CloneTemplateUseSameNetworksAsSource : .UseSameNetworksAsSource = VELogicHelperClass.StringToBoolean(drCurrent.Item("SettingValue").ToString)
                    Case VESettings.SCVMMStoreInLibrary : .SCVMMStoreInLibrary = VELogicHelperClass.StringToBoolean(drCurrent.Item("SettingValue").ToString)
                    Case VESettings.SCVMMAddPathToList : .SCVMMAddPathToList = VELogicHelperClass.StringToBoolean(drCurrent.Item("SettingValue").ToString)
                    Case VESettings.SCVMMPinToPath : .SCVMMPinToPath = VELogicHelperClass.StringToBoolean(drCurrent.Item("SettingValue").ToString)
                    Case VESettings.SCVMMFilePath : .SCVMMFilePath = drCurrent.Item("SettingValue").ToString

                    Case VESettings.GuestCustomizationOsFamily : .GuestCustomizationOsFamily = CType([Enum].Parse(GetType(GuestOsFamily), drCurrent.Item("SettingValue").ToString), GuestOsFamily)
                    Case VESettings.GuestCustomizationCustomizeGuestOS : .GuestCustomizationCustomizeGuestOS = VELogicHelperClass.StringToBoolean(drCurrent.Item("SettingValue").ToString)
                    Case VESettings.GuestCustomizationRegisteredOwnerName : .GuestCustomizationProperties.RegisteredOwnerName = drCurrent.Item("SettingValue").ToString
                    Case VESettings.GuestCustomizationRegisteredOwnerOrganization : .GuestCustomizationProperties.RegisteredOwnerOrganization = drCurrent.Item("SettingValue").ToString
                    Case VESettings.GuestCustomizationProductKey : .GuestCustomizationProperties.ProductKey = drCurrent.Item("SettingValue").ToString
                    Case VESettings.GuestCustomizationIncludeServerLicenseMode : .GuestCustomizationProperties.IncludeServerLicenseMode = VELogicHelperClass.StringToBoolean(drCurrent.Item("SettingValue").ToString)
                    Case VESettings.GuestCustomizationServerLicenseMode : .GuestCustomizationProperties.ServerLicenseMode = CType([Enum].Parse(GetType(GuestServerLicenseMode), drCurrent.Item("SettingValue").ToString), GuestServerLicenseMode)
                    Case VESettings.GuestCustomizationMaximumUserConnections : .GuestCustomizationProperties.MaximumUserConnections = Convert.ToInt32(drCurrent.Item("SettingValue"))
                    ' The stored value is a time zone name that GetTimeZone resolves back to an
                    ' object; PropertiesInDataTable writes TimeZone.Name, which closes the round
                    ' trip.
                    Case VESettings.GuestCustomizationTimeZone : .GuestCustomizationProperties.TimeZone = GuestCustomization.TimeZoneSpecification.GetTimeZone(drCurrent.Item("SettingValue").ToString)
                    Case VESettings.GuestCustomizationComputerName : .GuestCustomizationProperties.ComputerName = drCurrent.Item("SettingValue").ToString
                    Case VESettings.GuestCustomizationComputerNamingMode : .GuestCustomizationProperties.ComputerNamingMode = CType([Enum].Parse(GetType(ComputerNamingMode), drCurrent.Item("SettingValue").ToString), ComputerNamingMode)
                    ' Mirrors the Encrypt call used when writing: an encrypted value is decrypted,
                    ' and whatever Decrypt throws makes the raw text the password instead.
                    Case VESettings.GuestCustomizationAdminPassword
                        Try
                            .GuestCustomizationProperties.AdminPassword = vSIT.vSecureIT.Decrypt(drCurrent.Item("SettingValue").ToString)
                        Catch ex As Exception
                            ' exceptin also raised if password not encrypted! 
                            .GuestCustomizationProperties.AdminPassword = drCurrent.Item("SettingValue").ToString
                        End Try
                    Case VESettings.GuestCustomizationAutoLogon : .GuestCustomizationProperties.AutoLogon = VELogicHelperClass.StringToBoolean(drCurrent.Item("SettingValue").ToString)
                    Case VESettings.GuestCustomizationAutoLogonNumber : .GuestCustomizationProperties.AutoLogonNumber = Convert.ToInt32(drCurrent.Item("SettingValue"))
                    ' All run-once commands share one SettingID, so they are told apart and
                    ' ordered by each row's own ID column rather than by the SettingValue.
                    Case VESettings.GuestCustomizationRunOnceCommands
                        If AddEmtyRunOnceCommand Is Nothing Then AddEmtyRunOnceCommand = New SortedList(Of Integer, String)
                        ' Sorting by row ID restores the write order: PropertiesInDataTable gives
                        ' consecutive commands consecutive IDs, so rows with IDs -699960 and
                        ' -699961 yield the second one first in the array; a repeated ID makes Add
                        ' throw.
                        AddEmtyRunOnceCommand.Add(Convert.ToInt32(drCurrent.Item("ID")), drCurrent.Item("SettingValue").ToString)
                    Case VESettings.GuestCustomizationWorkgroupToJoin : .GuestCustomizationProperties.WorkgroupToJoin = drCurrent.Item("SettingValue").ToString
                    Case VESettings.GuestCustomizationDomainToJoin : .GuestCustomizationProperties.DomainToJoin = drCurrent.Item("SettingValue").ToString
                    Case VESettings.GuestCustomizationDomainAdminName : .GuestCustomizationProperties.DomainAdminName = drCurrent.Item("SettingValue").ToString
                    Case VESettings.GuestCustomizationDomainAdminPassword
                        Try
                            .GuestCustomizationProperties.DomainAdminPassword = vSIT.vSecureIT.Decrypt(drCurrent.Item("SettingValue").ToString)
                        Catch ex As Exception
                            ' exceptin also raised if password not encrypted! 
                            .GuestCustomizationProperties.DomainAdminPassword = drCurrent.Item("SettingValue").ToString
                        End Try
                    Case VESettings.GuestCustomizationGenerateNewComputerSid : .GuestCustomizationProperties.GenerateNewComputerSid = VELogicHelperClass.StringToBoolean(drCurrent.Item("SettingValue").ToString)
                    Case VESettings.GuestCustomizationObtainIPAddress : .GuestCustomizationProperties.ObtainIPAddress = CType([Enum].Parse(GetType(ObtainIPAddress), drCurrent.Item("SettingValue").ToString), ObtainIPAddress)
                    Case VESettings.GuestCustomizationObtainDNSServerAddress : .GuestCustomizationProperties.ObtainDNSServerAddress = CType([Enum].Parse(GetType(ObtainDNSServerAddress), drCurrent.Item("SettingValue").ToString), ObtainDNSServerAddress)
                    Case VESettings.GuestCustomizationPreferredDNSServerAddress : .GuestCustomizationProperties.PreferredDNSServerAddress = drCurrent.Item("SettingValue").ToString
                    Case VESettings.GuestCustomizationAlternateDNSServerAddress : .GuestCustomizationProperties.AlternateDNSServerAddress = drCurrent.Item("SettingValue").ToString
                End Select
            Next
            ' Runs after the loop so nao holds every adapter row regardless of row order; the Add
            ' throws if key 0 is already taken in Networks.
            If loadNetworkAdapterOptions Then .Networks.Add(0, nao.Copy)
            ' Replaces RunOnceCommands only when at least one command row was present, copying the
            ' sorted values into an array whose length equals the number of those rows.
            If AddEmtyRunOnceCommand IsNot Nothing AndAlso AddEmtyRunOnceCommand.Count > 0 Then
                Dim cmds As String() = New String(AddEmtyRunOnceCommand.Count - 1) {}
                For i As Integer = 0 To AddEmtyRunOnceCommand.Count - 1
                    cmds(i) = AddEmtyRunOnceCommand.Values(i)
                Next
                .GuestCustomizationProperties.RunOnceCommands = cmds
            End If
        End With
    End Sub

    ''' <summary>
    ''' Appends one row per setting to Table with columns ID, VEType, ObjectID, SettingID,
    ''' SettingValue and ModifiedFrom, which the table must already define; the SettingIDs and value
    ''' formats match what LoadProperties reads.
    ''' </summary>
    Public Sub PropertiesInDataTable(ByRef Table As DataTable, ByVal ObjectID As Integer, ByVal VEType As VirtualEnvironmentType, ByVal currentUserFullName As String)
        ' A Nothing table makes the method a no-op, so nothing is reported to the caller.
        If Table Is Nothing Then Return
        Dim row As DataRow
        ' Row IDs start at -700000 and grow by one per appended row, so they are negative and
        ' distinct within a single call; the twenty fixed location and disk rows take -700000 to
        ' -699981.
        Dim id As Integer = -700000

        With Me
            ' Every row repeats VEType, ObjectID and currentUserFullName; only ID, SettingID and
            ' SettingValue vary between rows.
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateEnvironmentID
            row("SettingValue") = .Environment.Identifier
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateEnvironmentName
            row("SettingValue") = .Environment.Name
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateVMIdentifier
            row("SettingValue") = .VirtualMachineItem.Identifier
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateVMName
            row("SettingValue") = .VirtualMachineItem.Name
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateVMType
            ' Enum values are stored by name through ToString, which is the form Enum.Parse in
            ' LoadProperties expects.
            row("SettingValue") = .VirtualMachineItem.MyType.ToString
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateDatacenterIdentifier
            row("SettingValue") = .Datacenter.Identifier
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateDatacenterName
            row("SettingValue") = .Datacenter.Name
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateVMFolderIdentifier
            row("SettingValue") = .VMFolder.Identifier
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateVMFolderName
            row("SettingValue") = .VMFolder.Name
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateClusterIdentifier
            row("SettingValue") = .Cluster.Identifier
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateClusterType
            row("SettingValue") = .Cluster.MyType.ToString
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateClusterName
            row("SettingValue") = .Cluster.Name
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateHostIdentifier
            row("SettingValue") = .Host.Identifier
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateHostName
            row("SettingValue") = .Host.Name
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateDatastoreIdentifier
            row("SettingValue") = .Datastore.Identifier
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateDatastoreName
            row("SettingValue") = .Datastore.Name
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateDatastoreType
            row("SettingValue") = .Datastore.MyType.ToString
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateResourcePoolIdentifier
            row("SettingValue") = .ResourcePool.Identifier
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateResourcePoolName
            row("SettingValue") = .ResourcePool.Name
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplateHardDiskFormatID
            ' Written as the integer's decimal text, which Convert.ToInt32 turns back into the
            ' same number when loading.
            row("SettingValue") = .HardDiskFormat.ToString
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            ' No controller rows are written when the source networks are reused; a Nothing list
            ' is skipped as well, so no guard is needed in the loop.
            If Not .UseSameNetworksAsSource AndAlso .Networks IsNot Nothing Then
                Dim cloneTemplateNetworkControllerCount As Integer = 0
                Dim nao As NetworkAdapterOptions

                ' Controllers are numbered by position in key order, not by key: keys 0, 1 and 2
                ' produce Controller1, Controller2 and Controller3 rows, which LoadProperties
                ' reads back under keys 1, 2 and 3.
                For Each nao In .Networks.Values
                    cloneTemplateNetworkControllerCount += 1
                    ' Only four controller settings exist, so adapters past the fourth are not written.
                    If cloneTemplateNetworkControllerCount > 4 Then Exit For
                    id += 1
                    row = Table.NewRow
                    row("ID") = id
                    row("VEType") = VEType
                    row("ObjectID") = ObjectID

                    Select Case cloneTemplateNetworkControllerCount
                        Case 1 : row("SettingID") = VESettings.CloneTemplateNetworkController1
                        Case 2 : row("SettingID") = VESettings.CloneTemplateNetworkController2
                        Case 3 : row("SettingID") = VESettings.CloneTemplateNetworkController3
                        Case 4 : row("SettingID") = VESettings.CloneTemplateNetworkController4
                    End Select

                    ' The adapter's ToString output is the text that the NetworkAdapterOptions
                    ' string constructor parses again in LoadProperties.
                    row("SettingValue") = nao.ToString
                    row("ModifiedFrom") = currentUserFullName
                    Table.Rows.Add(row)
                Next
            End If

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.CloneTemplateUseSameNetworksAsSource
            ' Written unconditionally, even when controller rows were written, so LoadProperties
            ' always finds the flag.
            row("SettingValue") = VELogicHelperClass.BooleanToString(.UseSameNetworksAsSource)
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.TemplatePowerOnByCreate
            row("SettingValue") = VELogicHelperClass.BooleanToString(.PowerOn)
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.SCVMMAddPathToList
            row("SettingValue") = VELogicHelperClass.BooleanToString(.SCVMMAddPathToList)
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.SCVMMFilePath
            row("SettingValue") = .SCVMMFilePath
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.SCVMMPinToPath
            row("SettingValue") = VELogicHelperClass.BooleanToString(.SCVMMPinToPath)
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.SCVMMStoreInLibrary
            row("SettingValue") = VELogicHelperClass.BooleanToString(.SCVMMStoreInLibrary)
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.GuestCustomizationOsFamily
            ' Written whether or not customization is enabled, so a load can always restore the OS
            ' family and the enable flag.
            row("SettingValue") = .GuestCustomizationOsFamily.ToString
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            id += 1
            row = Table.NewRow
            row("ID") = id
            row("VEType") = VEType
            row("ObjectID") = ObjectID
            row("SettingID") = VESettings.GuestCustomizationCustomizeGuestOS
            row("SettingValue") = VELogicHelperClass.BooleanToString(.GuestCustomizationCustomizeGuestOS)
            row("ModifiedFrom") = currentUserFullName
            Table.Rows.Add(row)

            ' Both conditions must hold for the remaining guest customization rows; otherwise they
            ' are omitted and a later load keeps the default GuestCustomizationProperties created
            ' by Initialize.
            If .GuestCustomizationOsFamily <> GuestOsFamily.Unsupported AndAlso .GuestCustomizationCustomizeGuestOS Then
                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationRegisteredOwnerName
                row("SettingValue") = .GuestCustomizationProperties.RegisteredOwnerName
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationRegisteredOwnerOrganization
                row("SettingValue") = .GuestCustomizationProperties.RegisteredOwnerOrganization
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationProductKey
                row("SettingValue") = .GuestCustomizationProperties.ProductKey
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationIncludeServerLicenseMode
                row("SettingValue") = VELogicHelperClass.BooleanToString(.GuestCustomizationProperties.IncludeServerLicenseMode)
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationServerLicenseMode
                row("SettingValue") = .GuestCustomizationProperties.ServerLicenseMode.ToString
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationMaximumUserConnections
                row("SettingValue") = .GuestCustomizationProperties.MaximumUserConnections.ToString
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationTimeZone
                ' Reads Name from the TimeZone object, so TimeZone must be set whenever
                ' customization is enabled.
                row("SettingValue") = .GuestCustomizationProperties.TimeZone.Name
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationComputerName
                row("SettingValue") = .GuestCustomizationProperties.ComputerName
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationComputerNamingMode
                row("SettingValue") = .GuestCustomizationProperties.ComputerNamingMode.ToString
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationAdminPassword
                ' A null or empty password is stored as is and only a non-empty one is encrypted;
                ' LoadProperties accepts either form because a failed decrypt falls back to the
                ' raw value.
                If String.IsNullOrEmpty(.GuestCustomizationProperties.AdminPassword) Then
                    row("SettingValue") = .GuestCustomizationProperties.AdminPassword
                Else
                    row("SettingValue") = vSIT.vSecureIT.Encrypt(.GuestCustomizationProperties.AdminPassword)
                End If
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationAutoLogon
                row("SettingValue") = VELogicHelperClass.BooleanToString(.GuestCustomizationProperties.AutoLogon)
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationAutoLogonNumber
                row("SettingValue") = .GuestCustomizationProperties.AutoLogonNumber.ToString
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                ' Each command gets its own row under the same SettingID and the next consecutive
                ' ID, so the ID order carries the command order back through LoadProperties.
                If .GuestCustomizationProperties.RunOnceCommands IsNot Nothing Then
                    For Each foo As String In .GuestCustomizationProperties.RunOnceCommands
                        id += 1
                        row = Table.NewRow
                        row("ID") = id
                        row("VEType") = VEType
                        row("ObjectID") = ObjectID
                        row("SettingID") = VESettings.GuestCustomizationRunOnceCommands
                        row("SettingValue") = foo
                        row("ModifiedFrom") = currentUserFullName
                        Table.Rows.Add(row)
                    Next
                End If

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationWorkgroupToJoin
                row("SettingValue") = .GuestCustomizationProperties.WorkgroupToJoin
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationDomainToJoin
                row("SettingValue") = .GuestCustomizationProperties.DomainToJoin
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationDomainAdminName
                row("SettingValue") = .GuestCustomizationProperties.DomainAdminName
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationDomainAdminPassword
                ' Follows the same rule as the admin password: empty values stay plain and
                ' non-empty values pass through Encrypt.
                If String.IsNullOrEmpty(.GuestCustomizationProperties.DomainAdminPassword) Then
                    row("SettingValue") = .GuestCustomizationProperties.DomainAdminPassword
                Else
                    row("SettingValue") = vSIT.vSecureIT.Encrypt(.GuestCustomizationProperties.DomainAdminPassword)
                End If
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationGenerateNewComputerSid
                row("SettingValue") = VELogicHelperClass.BooleanToString(.GuestCustomizationProperties.GenerateNewComputerSid)
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationObtainIPAddress
                ' Stored by enum name, matching the Enum.Parse call for ObtainIPAddress in
                ' LoadProperties; the DNS mode row below follows the same rule.
                row("SettingValue") = .GuestCustomizationProperties.ObtainIPAddress.ToString
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationObtainDNSServerAddress
                row("SettingValue") = .GuestCustomizationProperties.ObtainDNSServerAddress.ToString
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationPreferredDNSServerAddress
                row("SettingValue") = .GuestCustomizationProperties.PreferredDNSServerAddress
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

                id += 1
                row = Table.NewRow
                row("ID") = id
                row("VEType") = VEType
                row("ObjectID") = ObjectID
                row("SettingID") = VESettings.GuestCustomizationAlternateDNSServerAddress
                row("SettingValue") = .GuestCustomizationProperties.AlternateDNSServerAddress
                row("ModifiedFrom") = currentUserFullName
                Table.Rows.Add(row)

            End If

        End With

    End Sub


#End Region
End Class
