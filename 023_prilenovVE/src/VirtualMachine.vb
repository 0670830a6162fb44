' Holds everything known about one virtual machine or template: sizing, storage figures, tools and
' power state, inventory placement, network adapters, virtual disks, custom fields, its host and
' its connection. Every constructor goes through Clear, which gives all collections and the host
' and connection objects a non-Nothing value; Clone and TakeProperties expect them set that way.
' Clone builds a deep copy and Copy returns it typed. TakeProperties overwrites an existing
' instance in place from another VM, using freshly copied collections.
Imports System
Imports System.Collections.Generic
Imports prileno.WinCommonLib.Networking

''' <summary>
''' Virtual Machine with Class Properties
''' </summary>
Public Class VirtualMachine

    Implements ICloneable

#Region "Declarations"



#Region "Sort of System Fields"

    ''' <summary>
    ''' DB Index
    ''' </summary>
    Public DBIndex As Integer

    Public vCPU As Integer

    ''' <summary>
    ''' Memory configured in MB
    ''' </summary>
    Public Memory As Int64

    ''' <summary>
    ''' Guest Used Memory
    ''' </summary>
    Public GuestMemory As Int64

    ''' <summary>
    ''' Template
    ''' </summary>
    Public IsTemplate As Boolean

    ''' <summary>
    ''' All Properties available (incl. System related properties)
    ''' </summary>
    Public AllProperties As Boolean

    ''' <summary>
    ''' Role Assigned
    ''' </summary>
    Public RoleAssigned As Boolean

    ''' <summary>
    ''' Datastore Storage Capacity
    ''' </summary>
    Public DatastoreCapacity As Decimal

    ''' <summary>
    ''' Datastore Storage Free Space
    ''' </summary>
    Public DatastoreFreeSpace As Decimal

    ''' <summary>
    ''' Storage IF
    ''' </summary>
    Public UsedStorage As Decimal
    ''' <summary>
    ''' Reset along with the other storage figures in Clear, and carried over by both Clone and
    ''' TakeProperties.
    ''' </summary>
    Public NotSharedStorage As Decimal
    Public ProvisionedStorage As Decimal
    ''' <summary>
    ''' ToolsStatus
    ''' </summary>
    Public ToolsStatus As VMToolsStatus

    ''' <summary>
    ''' Console Connection Identifier
    ''' </summary>
    Public ConsoleIdentifier As String
#End Region

    ''' <summary>
    ''' Virtual Environment Item Identifier
    ''' </summary>
    Public Identifier As String

    ''' <summary>
    ''' CMTE Projectname
    ''' </summary>
    Public Name As String

    ''' <summary>
    ''' VM Notes
    ''' </summary>
    Public Description As String

    ''' <summary>
    ''' VM Folder Path
    ''' </summary>
    Public FolderPath As String

#Region "VEObject.Properties"

    ''' <summary>
    ''' VE Object
    ''' </summary>
    Public VEObject As Object

#End Region

    ''' <summary>
    ''' Operating system system name
    ''' </summary>
    Public OSSystemname As String

    Public UUID As String

    ''' <summary>
    ''' CPUmhz
    ''' </summary>
    Public HostCPUMhz As String
    Public vName As String


    ''' <summary>
    ''' Datacenter Name
    ''' </summary>
    Public DatacenterName As String

    ''' <summary>
    ''' Datacenter Identifier
    ''' </summary>
    Public DatacenterIdentifier As String

    ''' <summary>
    ''' Cluster/ResourcePool/HostName
    ''' </summary>
    Public ClusterName As String

    ''' <summary>
    ''' Cluster/ResourcePool/Host Identifier
    ''' </summary>
    Public ClusterIdentifier As String

    ''' <summary>
    ''' Datastore Identifier
    ''' </summary>
    Public DatastoreIdentifier As String

    ''' <summary>
    ''' Datastore Name
    ''' </summary>
    Public DatastoreName As String

    ''' <summary>
    ''' ParentFolder Identifier
    ''' </summary>
    Public ParentFolderIdentifier As String

    ''' <summary>
    ''' ParentFolder Name
    ''' </summary>
    Public ParentFolderName As String

    ''' <summary>
    ''' ResourcePool Identifier
    ''' </summary>
    Public ResourcePoolIdentifier As String

    ''' <summary>
    ''' ResourcePool Name
    ''' </summary>
    Public ResourcePoolName As String

    ''' <summary>
    ''' Task Identifier
    ''' </summary>
    Public TaskIdentifier As String

    ''' <summary>
    ''' Cluster Type if part of a Cluster
    ''' </summary>
    Public ClusterType As VEStructureTypes

    ''' <summary>
    ''' Datastore Type
    ''' </summary>
    Public DatastoreType As VEStructureTypes

    ''' <summary>
    ''' ResourcePool Type
    ''' </summary>
    Public ResourcePoolType As VEStructureTypes

    ''' <summary>
    ''' OS Hostname
    ''' </summary>
    Public OSHostName As String

#End Region

#Region "Child Objects"

    ''' <summary>
    ''' Current Power Status
    ''' </summary>
    Public PowerStatus As PowerState

    ''' <summary>
    ''' NetworkAdapter
    ''' </summary>
    Public NetworkAdapter As SortedList(Of Integer, NetworkAdapter)

    ''' <summary>
    ''' Datastore of the Config-File
    ''' </summary>
    Public VMConfigFileDatastore As VEStructureItem

    ''' <summary>
    ''' All (additional) VirtualDisks
    ''' </summary>
    Public VirtualDisks As SortedList(Of String, VEVirtualDisk)

    ''' <summary>
    ''' Virtual Environment Connection
    ''' </summary>
    Public VMVirtualEnvironment As VirtualEnvironment

    ''' <summary>
    ''' VM parent host
    ''' </summary>
    Public VMHost As VEHost

    ''' <summary>
    ''' CustomFields
    ''' </summary>
    Public CustomFields As SortedList(Of String, String)

    ''' <summary>
    ''' UsedCPUMhz
    ''' </summary>
    Public UsedCPUMhz As Integer

#End Region

#Region "New"

    Public Sub New()
        Clear()
    End Sub

    ''' <summary>
    ''' Clear runs first in every constructor, and the Template flag is applied afterwards because
    ''' Clear sets IsTemplate to False.
    ''' </summary>
    Public Sub New(ByVal Template As Boolean)
        Clear()
        IsTemplate = Template
    End Sub

    Public Sub New(ByVal MachineName As String)
        Clear()
        Me.Name = MachineName
    End Sub

    Public Sub New(ByVal MachineName As String, ByVal Template As Boolean)
        Clear()
        Me.Name = MachineName
        IsTemplate = Template
    End Sub

#End Region

#Region "Clear"

    Public Sub Clear()
        RoleAssigned = False
        DatacenterName = String.Empty
        DatacenterIdentifier = String.Empty
        ClusterIdentifier = String.Empty
        ClusterType = VEStructureTypes.UnKnown
        ClusterName = String.Empty
        AllProperties = False
        DBIndex = 0
        ' Assigning Nothing to a Decimal stores 0, so all five storage figures read 0 after Clear.
        DatastoreCapacity = Nothing
        DatastoreFreeSpace = Nothing
        UsedStorage = Nothing
        NotSharedStorage = Nothing
        ProvisionedStorage = Nothing
        Description = String.Empty
        GuestMemory = 0
        HostCPUMhz = String.Empty
        IsTemplate = False
        ToolsStatus = VMToolsStatus.Unknown
        Memory = 0
        vCPU = 0
        Name = String.Empty
        ' Collections are replaced with new empty lists rather than emptied, so a list handed out
        ' earlier keeps its old entries.
        NetworkAdapter = New SortedList(Of Integer, prileno.WinCommonLib.Networking.NetworkAdapter)
        VMConfigFileDatastore = Nothing
        VirtualDisks = New SortedList(Of String, VEVirtualDisk)
        vName = String.Empty
        FolderPath = String.Empty
        OSSystemname = String.Empty
        OSHostName = String.Empty
        PowerStatus = PowerState.Unknown
        UsedCPUMhz = 0
        UUID = String.Empty
        ' An existing connection object is reused: Clear resets it in place, so any other holder
        ' of the same instance sees it reset too. Only a Nothing value, as in the constructors,
        ' gets a new instance.
        If VMVirtualEnvironment Is Nothing Then
            VMVirtualEnvironment = New VirtualEnvironment
        Else
            VMVirtualEnvironment.Clear()
        End If

        Identifier = String.Empty

        DatastoreIdentifier = String.Empty
        DatastoreType = VEStructureTypes.UnKnown
        DatastoreName = String.Empty

        ParentFolderIdentifier = String.Empty
        ParentFolderName = String.Empty

        ResourcePoolIdentifier = String.Empty
        ResourcePoolName = String.Empty
        ResourcePoolType = VEStructureTypes.UnKnown

        ConsoleIdentifier = String.Empty
        TaskIdentifier = String.Empty

        ' The host follows the same rule: it is reset in place when present and created when
        ' Nothing, so VMHost is never Nothing right after Clear.
        If VMHost Is Nothing Then
            VMHost = New VEHost
        Else
            VMHost.Clear()
        End If

        ' The backing object is only dropped, not disposed or cleared.
        VEObject = Nothing

        CustomFields = New SortedList(Of String, String)
    End Sub

#End Region

#Region "ICloneable"

    ''' <summary>
    ''' Clone this class - make a copy
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone

        ' The new instance's constructor has already run Clear, so its collections, host and
        ' connection exist, and fields not assigned below keep their defaults.
        Dim MyObjCopy As New VirtualMachine

        With MyObjCopy

            .DBIndex = Me.DBIndex
            .RoleAssigned = Me.RoleAssigned
            .AllProperties = Me.AllProperties

            .DatacenterName = Me.DatacenterName
            .ClusterIdentifier = Me.ClusterIdentifier
            .ClusterType = Me.ClusterType
            .ClusterName = Me.ClusterName


            .DatastoreCapacity = Me.DatastoreCapacity
            .DatastoreFreeSpace = Me.DatastoreFreeSpace
            .Identifier = Me.Identifier
            .HostCPUMhz = Me.HostCPUMhz
            .Description = Me.Description
            .GuestMemory = Me.GuestMemory
            .IsTemplate = Me.IsTemplate
            .ToolsStatus = Me.ToolsStatus
            .Memory = Me.Memory
            .vCPU = Me.vCPU
            .Name = Me.Name

            'NetworkAdapter Copy
            .NetworkAdapter.Clear()
            ' Adapters are re-keyed by their Order value, not by their source key, and two
            ' adapters with the same Order make SortedList.Add throw an ArgumentException. E.g.
            ' keys 0 and 1 holding Order 3 and 5 come out under keys 3 and 5.
            For Each _Adapter As prileno.WinCommonLib.Networking.NetworkAdapter In Me.NetworkAdapter.Values
                .NetworkAdapter.Add(_Adapter.Order, _Adapter.Copy())
            Next
            ' A Nothing config datastore stays Nothing, since the new instance starts with
            ' Nothing.
            If Not Me.VMConfigFileDatastore Is Nothing Then
                .VMConfigFileDatastore = Me.VMConfigFileDatastore.Copy()
            End If

            'VirtualDisks
            For Each _id As String In Me.VirtualDisks.Keys
                ' Disks keep their keys, and each is copied through VEVirtualDisk.Copy, which also
                ' copies its datastore.
                .VirtualDisks.Add(_id, Me.VirtualDisks.Item(_id).Copy())
            Next
            .vName = Me.vName
            .FolderPath = Me.FolderPath
            .OSSystemname = Me.OSSystemname
            .OSHostName = Me.OSHostName
            .PowerStatus = Me.PowerStatus

            .UsedCPUMhz = Me.UsedCPUMhz
            .UUID = Me.UUID
            ' Host and connection are cloned, not shared. This needs both to be non-Nothing in the
            ' source, which Clear ensures unless a caller later sets them to Nothing.
            .VMVirtualEnvironment = DirectCast(Me.VMVirtualEnvironment.Clone, VirtualEnvironment)
            .VMHost = DirectCast(Me.VMHost.Clone, VEHost)

            .ConsoleIdentifier = Me.ConsoleIdentifier

            .DatastoreIdentifier = Me.DatastoreIdentifier
            .DatastoreType = Me.DatastoreType
            .DatastoreName = Me.DatastoreName

            .ParentFolderIdentifier = Me.ParentFolderIdentifier
            .ParentFolderName = Me.ParentFolderName

            .TaskIdentifier = Me.TaskIdentifier

            .DatacenterIdentifier = Me.DatacenterIdentifier

            .UsedStorage = Me.UsedStorage
            .NotSharedStorage = Me.NotSharedStorage
            .ProvisionedStorage = Me.ProvisionedStorage

            .ResourcePoolIdentifier = Me.ResourcePoolIdentifier
            .ResourcePoolName = Me.ResourcePoolName
            .ResourcePoolType = Me.ResourcePoolType

            ' Clone this object if needed - if this object is not a ICloneable it's just referened.
            If TypeOf Me.VEObject Is ICloneable Then
                ' Only an ICloneable backing object is cloned; any other object is shared by
                ' reference with the copy, and Nothing stays Nothing.
                .VEObject = DirectCast(Me.VEObject, ICloneable).Clone
            Else
                .VEObject = Me.VEObject
            End If

            'CustomFields
            For Each _Field As String In Me.CustomFields.Keys
                ' Custom field values are strings, so copying each key and value gives an
                ' independent list.
                .CustomFields.Add(_Field, Me.CustomFields.Item(_Field))
            Next

        End With

        Return MyObjCopy

    End Function

#End Region

#Region "Copy"

    Public Function Copy() As VirtualMachine
        ' Typed wrapper over Clone; the DirectCast always succeeds because Clone returns a
        ' VirtualMachine.
        Return DirectCast(Me.Clone, VirtualMachine)
    End Function

    ''' <summary>
    ''' Take specialized Properties from given VM
    ''' </summary>
    ''' <param name="SourceVM">VM to take the properties from</param>
    Public Sub TakeProperties(ByVal SourceVM As VirtualMachine)
        ' Overwrites every field of this instance with values from SourceVM. Collections are
        ' replaced with new ones built from copies, and host and connection are cloned, so
        ' afterwards the two VMs share no collection or list entry; only VEObject is shared.
        ' SourceVM must not be Nothing and must have its collections, host and connection set, as
        ' Clear leaves them.
        With SourceVM
            Me.RoleAssigned = .RoleAssigned
            Me.AllProperties = .AllProperties

            Me.DatacenterName = .DatacenterName
            Me.DatacenterIdentifier = .DatacenterIdentifier
            Me.ClusterIdentifier = .ClusterIdentifier
            Me.ClusterType = .ClusterType
            Me.ClusterName = .ClusterName

            Me.DatastoreCapacity = .DatastoreCapacity

            Me.DatastoreFreeSpace = .DatastoreFreeSpace

            Me.Identifier = .Identifier
            Me.HostCPUMhz = .HostCPUMhz
            Me.Description = .Description
            Me.GuestMemory = .GuestMemory
            Me.IsTemplate = .IsTemplate
            Me.ToolsStatus = .ToolsStatus
            Me.Memory = .Memory
            Me.vCPU = .vCPU
            Me.Name = .Name

            'NetworkAdapter Copy
            Dim NwAdapterList As New SortedList(Of Integer, prileno.WinCommonLib.Networking.NetworkAdapter)
            If .NetworkAdapter.Count > 0 Then
                For Each _Adapter As prileno.WinCommonLib.Networking.NetworkAdapter In .NetworkAdapter.Values
                    ' Unlike Clone, adapters are re-keyed 0, 1, 2 and so on in the source's key
                    ' order, so their Order values need not be unique here. E.g. source keys 3 and
                    ' 5 become keys 0 and 1.
                    NwAdapterList.Add(NwAdapterList.Count, _Adapter.Copy())
                Next
            End If

            ' Here a Nothing source datastore explicitly clears this instance's datastore, because
            ' this instance may already hold one.
            If Not .VMConfigFileDatastore Is Nothing Then
                Me.VMConfigFileDatastore = .VMConfigFileDatastore.Copy()
            Else
                Me.VMConfigFileDatastore = Nothing
            End If

            ' The list is assigned only after it is fully built, replacing this instance's list
            ' rather than editing it.
            Me.NetworkAdapter = NwAdapterList

            'VirtualDisks
            Dim _virtualDisks As New SortedList(Of String, VEVirtualDisk)
            ' An empty source gives an empty list here, so this instance ends with no disks.
            If .VirtualDisks.Count > 0 Then
                For Each _id As String In .VirtualDisks.Keys
                    _virtualDisks.Add(_id, .VirtualDisks.Item(_id).Copy())
                Next
            End If
            Me.VirtualDisks = _virtualDisks

            Me.vName = .vName
            Me.FolderPath = .FolderPath
            Me.OSSystemname = .OSSystemname
            Me.OSHostName = .OSHostName
            Me.PowerStatus = .PowerStatus

            Me.UsedCPUMhz = .UsedCPUMhz
            Me.UUID = .UUID
            ' Cloned from the source rather than reused, so this instance's previous connection
            ' and host objects are simply dropped.
            Me.VMVirtualEnvironment = DirectCast(.VMVirtualEnvironment.Clone, VirtualEnvironment)
            Me.VMHost = DirectCast(.VMHost.Clone, VEHost)

            Me.ConsoleIdentifier = .ConsoleIdentifier

            Me.DatastoreIdentifier = .DatastoreIdentifier
            Me.DatastoreName = .DatastoreName
            Me.DatastoreType = .DatastoreType
            Me.ParentFolderName = .ParentFolderName
            Me.ParentFolderIdentifier = .ParentFolderIdentifier

            Me.ResourcePoolIdentifier = .ResourcePoolIdentifier
            Me.ResourcePoolName = .ResourcePoolName
            Me.ResourcePoolType = .ResourcePoolType

            Me.TaskIdentifier = .TaskIdentifier
            Me.DBIndex = .DBIndex

            Me.UsedStorage = .UsedStorage
            Me.NotSharedStorage = .NotSharedStorage
            Me.ProvisionedStorage = .ProvisionedStorage

            ' Shared by reference even when it is ICloneable, unlike Clone, so both VMs point to
            ' the same backing object afterwards.
            Me.VEObject = .VEObject

            'CustomFields
            Dim list As New SortedList(Of String, String)
            ' Built in a new list and then swapped in, so this instance's old list, and anyone
            ' still holding it, is left untouched.
            For Each _field As String In .CustomFields.Keys
                list.Add(_field, .CustomFields.Item(_field))
            Next
            Me.CustomFields = list
        End With

    End Sub

#End Region

End Class
