' One node of an inventory tree, typed by MyType, holding capacity figures, a free-form property
' dictionary and several SortedLists of child nodes keyed by string. Every constructor starts from
' Clear, which leaves all collections Nothing, so callers must create a collection before adding
' to it. Copy, also reached through Clone, copies the node and, recursively, every node in every
' collection; Properties values are shared with the source.
Imports System
Imports System.Collections.Generic

Public Class VEStructureItem

    Implements ICloneable

#Region "Declarations"

    ''' <summary>
    ''' ItemIsAccessible (only relevant for vCenter 2.x)
    ''' </summary>
    Public IsAccessible As Boolean

    ''' <summary>
    ''' VE Type
    ''' </summary>
    Public VEType As VirtualEnvironmentType

    ''' <summary>
    ''' Virtual Environment Struct Item Type
    ''' </summary>
    Public MyType As VEStructureTypes

    ''' <summary>
    ''' Free available (adjusted) capacity in KB
    ''' </summary>
    Public CapacityFreeInKB As Int64

    ''' <summary>
    ''' Total available capacity
    ''' </summary>
    Public CapacityTotal As Decimal

    ''' <summary>
    ''' Free available capacity
    ''' </summary>
    Public CapacityFree As Decimal


    ''' <summary>
    ''' Backing fields. m_Display may stay empty, in which case DisplayName reads Name instead.
    ''' </summary>
    Private m_Name As String

    Private m_Display As String

    Private m_Identifier As String

    ''' <summary>
    ''' Additional Properties
    ''' </summary>
    Public Properties As Dictionary(Of String, Object)

    ''' <summary>
    ''' Childs of current item
    ''' </summary>
    Public Childs As SortedList(Of String, VEStructureItem)

    ''' <summary>
    ''' VMs and Templates of current Cluster Item
    ''' </summary>
    Public VMsAndTemplates As SortedList(Of String, VEStructureItem)

    ''' <summary>
    ''' VM-Folders of current Cluster Item
    ''' </summary>
    Public VMFolders As SortedList(Of String, VEStructureItem)

    ''' <summary>
    ''' Networks of current logical item
    ''' </summary>
    Public Networks As SortedList(Of String, VEStructureItem)

    ''' <summary>
    ''' Datastores of current item
    ''' </summary>
    Public Datastores As SortedList(Of String, VEStructureItem)

    ''' <summary>
    ''' All VApps and ResourcesPools of current item
    ''' </summary>
    Public VAppsAndResPools As SortedList(Of String, VEStructureItem)

    ''' <summary>
    ''' VM Network and its attached VLans
    ''' </summary>
    Public Subnets As SortedList(Of String, VEStructureItem)

    ''' <summary>
    ''' All VM Network/VLanIDs
    ''' </summary>
    Public SubnetVLans As List(Of VESubnetVLan)

    ''' <summary>
    ''' NetworkIsolationType
    ''' </summary>
    Public NetworkIsolationType As NetworkIsolationTypes

    ''' <summary>
    ''' DRS enabled
    ''' </summary>
    Public IsDRSEnabled As Boolean

    ''' <summary>
    ''' Free available capacity of largest VMFS-DS
    ''' </summary>
    Public CapacityFreeLargest As Decimal

    ''' <summary>
    ''' Type of physical storage (local, SAN, NAS etc.)
    ''' </summary>
    Public PhysicalStorageType As String

#End Region

#Region "Properties"

    ''' <summary>
    ''' Display Name (falls back to Name)
    ''' </summary>
    Public Property DisplayName() As String
        Get
            ' Null and empty both trigger the fallback, e.g. Name "ds1" with no display name set
            ' reads back "ds1", and a later change to Name shows up here too.
            If String.IsNullOrEmpty(m_Display) Then
                Return Name
            End If
            Return m_Display
        End Get
        Set(ByVal value As String)
            m_Display = value
        End Set
    End Property

    ''' <summary>
    ''' Name
    ''' </summary>
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property

    ''' <summary>
    ''' Identifier
    ''' </summary>
    Public Property Identifier() As String
        Get
            Return m_Identifier
        End Get
        Set(ByVal value As String)
            m_Identifier = value
        End Set
    End Property

#End Region

#Region "New"

    Public Sub New()
        Clear()
    End Sub

    ''' <summary>
    ''' Clear runs first so every field not given here starts at its default. MyType is set after
    ''' Clear because Clear resets it to UnKnown.
    ''' </summary>
    Public Sub New(ByVal ObjectName As String, ByVal ObjectIdentifier As String, ByVal ObjectType As VEStructureTypes)
        Clear()
        Name = ObjectName
        Identifier = ObjectIdentifier
        MyType = ObjectType
    End Sub

#End Region

#Region "Clear"

    Public Sub Clear()

        ' Accessible is the default; only an explicit False marks an item otherwise.
        IsAccessible = True
        VEType = VirtualEnvironmentType.None
        MyType = VEStructureTypes.UnKnown
        Identifier = String.Empty
        Name = String.Empty
        DisplayName = String.Empty

        ' All child collections are dropped, not emptied, so code that adds to them must first
        ' test for Nothing and create them.
        Childs = Nothing
        Properties = Nothing
        Networks = Nothing
        Subnets = Nothing
        SubnetVLans = Nothing
        NetworkIsolationType = NetworkIsolationTypes.None
        VMFolders = Nothing
        VMsAndTemplates = Nothing
        Datastores = Nothing
        VAppsAndResPools = Nothing

        ' Assigning Nothing to a Decimal stores 0, so the capacity figures read 0 after Clear.
        CapacityFree = Nothing
        CapacityTotal = Nothing
        CapacityFreeInKB = 0
        CapacityFreeLargest = Nothing
        IsDRSEnabled = False
        PhysicalStorageType = String.Empty

    End Sub

#End Region

#Region "ICloneable"

    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Copy()
    End Function

#End Region

#Region "Copy"

    ''' <summary>
    ''' Builds the copy field by field. Clone simply returns this result, so both paths give the
    ''' same deep copy.
    ''' </summary>
    Public Function Copy() As VEStructureItem

        Dim MyObjCopy As New VEStructureItem

        With MyObjCopy

            .IsAccessible = Me.IsAccessible
            .VEType = Me.VEType
            .Name = Me.Name
            .Identifier = Me.Identifier
            ' This reads through the getter, so an empty display name is copied as the source's
            ' Name. E.g. Name "ds1" with no display name gives the copy m_Display "ds1", and
            ' renaming the copy later leaves its DisplayName at "ds1".
            .DisplayName = Me.DisplayName

            .MyType = Me.MyType

            .CapacityFree = Me.CapacityFree
            .CapacityTotal = Me.CapacityTotal
            .CapacityFreeInKB = Me.CapacityFreeInKB
            .CapacityFreeLargest = Me.CapacityFreeLargest

            .IsDRSEnabled = Me.IsDRSEnabled
            .PhysicalStorageType = Me.PhysicalStorageType

            ' Each child is copied through Copy, so the subtree is duplicated. This recursion
            ' expects a tree; an item that contains itself would recurse without end. A Nothing
            ' collection stays Nothing in the copy.
            If Not Me.Childs Is Nothing Then
                .Childs = New SortedList(Of String, VEStructureItem)
                For Each _Id As String In Me.Childs.Keys
                    .Childs.Add(_Id, Me.Childs(_Id).Copy())
                Next
            End If

            ' Only the dictionary is new; each value is the same object reference as in the
            ' source, so mutating a value object through one item affects the other.
            If Not Me.Properties Is Nothing Then
                .Properties = New Dictionary(Of String, Object)
                For Each _Property As String In Me.Properties.Keys
                    .Properties.Add(_Property, Me.Properties.Item(_Property))
                Next
            End If

            ' Datastores, Networks, VMFolders, VMsAndTemplates, VAppsAndResPools and Subnets
            ' follow the same pattern as Childs: a Nothing list stays Nothing, otherwise every
            ' entry is copied under the same key.
            If Not Me.Datastores Is Nothing Then
                .Datastores = New SortedList(Of String, VEStructureItem)
                For Each _DatastoreIdentifier As String In Me.Datastores.Keys
                    .Datastores.Add(_DatastoreIdentifier, Me.Datastores(_DatastoreIdentifier).Copy())
                Next
            End If

            If Not Me.Networks Is Nothing Then
                .Networks = New SortedList(Of String, VEStructureItem)
                For Each _NetworkIdentifier As String In Me.Networks.Keys
                    .Networks.Add(_NetworkIdentifier, Me.Networks(_NetworkIdentifier).Copy())
                Next
            End If

            If Not Me.VMFolders Is Nothing Then
                .VMFolders = New SortedList(Of String, VEStructureItem)
                For Each _FolderIdentifier As String In Me.VMFolders.Keys
                    .VMFolders.Add(_FolderIdentifier, Me.VMFolders(_FolderIdentifier).Copy())
                Next
            End If

            If Not Me.VMsAndTemplates Is Nothing Then
                .VMsAndTemplates = New SortedList(Of String, VEStructureItem)
                For Each _VMOrTemplateIdentifier As String In Me.VMsAndTemplates.Keys
                    .VMsAndTemplates.Add(_VMOrTemplateIdentifier, Me.VMsAndTemplates(_VMOrTemplateIdentifier).Copy())
                Next
            End If

            If Not Me.VAppsAndResPools Is Nothing Then
                .VAppsAndResPools = New SortedList(Of String, VEStructureItem)
                For Each _PoolIdentifier As String In Me.VAppsAndResPools.Keys
                    .VAppsAndResPools.Add(_PoolIdentifier, Me.VAppsAndResPools(_PoolIdentifier).Copy())
                Next
            End If

            If Not Me.Subnets Is Nothing Then
                .Subnets = New SortedList(Of String, VEStructureItem)
                For Each _SubnetName As String In Me.Subnets.Keys
                    .Subnets.Add(_SubnetName, Me.Subnets(_SubnetName).Copy())
                Next
            End If

            ' VLAN entries are copied one by one through VESubnetVLan.Copy, so the new list shares
            ' no entries with the source.
            If Not Me.SubnetVLans Is Nothing Then
                .SubnetVLans = New List(Of VESubnetVLan)
                For Each _VLanID As VESubnetVLan In Me.SubnetVLans
                    .SubnetVLans.Add(_VLanID.Copy())
                Next
            End If

            .NetworkIsolationType = Me.NetworkIsolationType

        End With

        Return MyObjCopy

    End Function

#End Region

End Class
