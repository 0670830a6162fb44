' Translates between the program's VEStructureItem entries and vSphere ManagedObjectReferences,
' and reads inventory data through the property collector. Property reads go through
' GetProperties, which connects on demand and asks m_propCol for named properties of a single
' object; GetProperty, the folder and parent walkers and the network listing are built on top of
' it, while task lookup builds its own filter. Items become references by mapping VEStructureTypes
' to vSphere type names, and references map back the other way, with folders refined by the kinds
' of their children. Upward searches follow the "parent" property until a datacenter or cluster
' appears or no parent is returned, while GetFolder recurses downward through "childEntity".
#Region "Imports"

Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.IO
Imports System.Text
Imports prileno.tools
Imports VimApi = Vim25Api

#End Region

Partial Public Class ESXEnvironment
    Inherits VEConnector

#Region "Fields"
    ' object properties

    ' runtime infos

#End Region

#Region "internal methods"

    ''' <summary>
    ''' Builds a VMFolder item for the given folder reference and recursively adds every sub-folder
    ''' found in its "childEntity" list, so the result is a whole folder subtree. Children of other
    ''' vSphere types, such as virtual machines, are not added.
    ''' </summary>
    Private Function GetFolder(ByVal ParentObject As VimApi.ManagedObjectReference) As VEStructureItem
        ' get the name of the folder
        Dim aryProperties As VimApi.DynamicProperty() = GetProperties(ParentObject, New String() {"name", "childEntity"})
        ' A failed or empty query still yields a named-less folder item instead of an exception in
        ' the loops below.
        If aryProperties Is Nothing Then aryProperties = New VimApi.DynamicProperty() {}
        Dim strName As String = String.Empty
        ' Only the first two returned properties are checked for the name, because the request
        ' asks for exactly two paths; matching by name keeps this correct whichever order the
        ' server returns them in.
        If aryProperties.Length > 0 AndAlso aryProperties(0).name = "name" Then
            strName = aryProperties(0).val.ToString
        ElseIf aryProperties.Length > 1 AndAlso aryProperties(1).name = "name" Then
            strName = aryProperties(1).val.ToString
        End If
        ' The folder vSphere calls "vm" is shown under the localized root folder label instead of
        ' its internal name.
        If strName = "vm" Then
            strName = EnvironmentSpecificStrings.GetString("RootFolder")
        End If

        ' put together the result folder
        Dim ThisFolder As New VEStructureItem
        With ThisFolder
            .VEType = VirtualEnvironmentType.vmware
            .MyType = VEStructureTypes.VMFolder
            .Name = strName
            .Identifier = ParentObject.Value
            ' Children are keyed and sorted by identifier, not by display name; SortedList.Add
            ' throws on a duplicate key.
            .Childs = New SortedList(Of String, VEStructureItem)
        End With

        ' load childs
        Dim oChildObject As New VEStructureItem
        ' childEntity holds an array of references, so the inner loop iterates the property value
        ' directly.
        For Each [Property] As VimApi.DynamicProperty In aryProperties
            If [Property].name = "childEntity" Then
                For Each ChildFolder As VimApi.ManagedObjectReference In [Property].val
                    ' Only "Folder" children recurse; the type comparison is case-sensitive.
                    If ChildFolder.type = "Folder" Then
                        oChildObject.Clear()
                        oChildObject = GetFolder(ChildFolder)
                        ' A clone is stored so the list entry is independent of the working
                        ' variable reused on the next iteration.
                        ThisFolder.Childs.Add(oChildObject.Identifier, oChildObject.Clone)
                    End If
                Next
            End If
        Next

        ' return the result
        Return ThisFolder
    End Function

    ''' <summary>
    ''' Walks from the object up through its "parent" chain and prepends each folder name, separated
    ''' by "\", until a Datacenter is reached or no parent exists. Example: a VM in folder "Prod"
    ''' under the "vm" root folder yields "&lt;RootFolder label&gt;\Prod"; the VM's own name is not
    ''' added because only Folder names are used.
    ''' </summary>
    Private Function GetFolderPath(ByVal ChildObject As VimApi.ManagedObjectReference) As String
        ' get the list of datacenters, clusters, compute resources and the required objects path 
        Dim IsTopReached As Boolean
        Dim RootKey As New StringBuilder
        Do
            ' The type is captured before reading properties because the "parent" case may replace
            ' ChildObject within the same pass, while the name still belongs to the current
            ' object.
            Dim type As String = ChildObject.type
            Dim aryProperty As VimApi.DynamicProperty() = GetProperties(ChildObject, New String() {"name", "parent"})
            If aryProperty Is Nothing Then Exit Do
            ' Assumes the top unless a "parent" property is returned and non-null; if the query
            ' fails the path built so far is returned.
            IsTopReached = True
            For Each oProperty As VimApi.DynamicProperty In aryProperty
                Select Case oProperty.name.ToLower
                    Case "name"
                        Select Case type
                            Case "Datacenter"
                                ' Leaving the loop here ends the walk at the datacenter, so the
                                ' datacenter name and anything above it are never part of the
                                ' path.
                                Exit Do
                            Case "Folder"
                                ' The root VM folder is shown with the localized label; other
                                ' folder names are trimmed before being prepended.
                                If oProperty.val.ToString = "vm" Then
                                    If RootKey.Length > 0 Then RootKey.Insert(0, "\")
                                    RootKey.Insert(0, EnvironmentSpecificStrings.GetString("RootFolder"))
                                ElseIf oProperty.val.ToString <> "vm" Then
                                    If RootKey.Length > 0 Then RootKey.Insert(0, "\")
                                    RootKey.Insert(0, oProperty.val.ToString.Trim)
                                End If
                        End Select
                    Case "parent"
                        ' The next iteration queries the parent; a null parent stops the loop.
                        ChildObject = oProperty.val
                        IsTopReached = (ChildObject Is Nothing)
                End Select
            Next
        Loop While Not IsTopReached

        ' return the result
        Return RootKey.ToString
    End Function

#End Region

#Region "IVEControl"

    ''' <summary>
    ''' Resolves the item to a vSphere reference first; a null item or unmapped type passes Nothing
    ''' on.
    ''' </summary>
    Public Overrides Function GetInfrastructureChilds(ByVal StartObject As VEStructureItem) As VEStructureItem
        Return GetChildsEntities(GetManagedObject(StartObject))
    End Function

    ''' <summary>
    ''' Null items yield Nothing so callers can chain this without their own check.
    ''' </summary>
    Private Function GetManagedObject(ByVal StructureObject As VEStructureItem) As Vim25Api.ManagedObjectReference
        If StructureObject Is Nothing Then Return Nothing
        Return GetManagedObject(StructureObject.Identifier, StructureObject.MyType)
    End Function

    ''' <summary>
    ''' Builds a reference from an identifier and program type without contacting the server.
    ''' DataCenterFolder, HostFolder, VMFolder and DatastoreFolder all map to "Folder", so the
    ''' folder kind is not kept in the reference.
    ''' </summary>
    Private Function GetManagedObject(ByVal identifier As String, ByVal type As VEStructureTypes) As Vim25Api.ManagedObjectReference
        ' check the parameters
        If (String.IsNullOrEmpty(identifier)) Then Return Nothing

        ' put together the result object
        Dim result As Vim25Api.ManagedObjectReference = New Vim25Api.ManagedObjectReference
        Select Case type
            Case VEStructureTypes.Datastore
                result.type = "Datastore"

            Case VEStructureTypes.DataCenterFolder
                result.type = "Folder"

            Case VEStructureTypes.Datacenter
                result.type = "Datacenter"

            Case VEStructureTypes.Cluster
                result.type = "ClusterComputeResource"

            Case VEStructureTypes.HostFolder
                result.type = "Folder"

            Case VEStructureTypes.ComputeResource
                result.type = "ComputeResource"

            Case VEStructureTypes.HostSystem
                result.type = "HostSystem"

            Case VEStructureTypes.VirtualMachine
                result.type = "VirtualMachine"

            Case VEStructureTypes.VMFolder
                result.type = "Folder"

            Case VEStructureTypes.ResourcePool
                result.type = "ResourcePool"

            Case VEStructureTypes.VirtualApp
                result.type = "VirtualApp"

            Case VEStructureTypes.Network
                result.type = "Network"

            Case VEStructureTypes.Task
                result.type = "Task"

            Case VEStructureTypes.DatastoreFolder
                result.type = "Folder"

            Case VEStructureTypes.DatastoreCluster
                result.type = "StoragePod"

            Case VEStructureTypes.DistributedVirtualPortgroup
                result.type = "DistributedVirtualPortgroup"

            ' Any type not listed, such as UnKnown, produces no reference at all rather than one
            ' with an empty type.
            Case Else
                Return Nothing

        End Select
        result.Value = identifier

        ' return the result
        Return result
    End Function

    ''' <summary>
    ''' Maps a reference's vSphere type name back to the program's type, ignoring case via ToUpper.
    ''' An unrecognized type leaves the result at the enum's default value.
    ''' </summary>
    Private Function GetVEStructureType(ByVal managedObject As VimApi.ManagedObjectReference) As VEStructureTypes
        Dim result As VEStructureTypes = Nothing

        ' check the object type (as long as folder types can vary )
        Select Case managedObject.type.ToUpper
            Case "Datastore".ToUpper
                result = VEStructureTypes.Datastore

            Case "Datacenter".ToUpper
                result = VEStructureTypes.Datacenter

            Case "ClusterComputeResource".ToUpper
                result = VEStructureTypes.Cluster

            Case "ComputeResource".ToUpper
                result = VEStructureTypes.ComputeResource

            Case "Folder".ToUpper
                ' Without child information every folder is reported as HostFolder; the overload
                ' below can refine this.
                result = VEStructureTypes.HostFolder

            Case "HostSystem".ToUpper
                result = VEStructureTypes.HostSystem

            Case "VirtualMachine".ToUpper
                result = VEStructureTypes.VirtualMachine

            Case "ResourcePool".ToUpper
                result = VEStructureTypes.ResourcePool

            Case "VirtualApp".ToUpper
                result = VEStructureTypes.VirtualApp

            Case "Network".ToUpper
                result = VEStructureTypes.Network

            Case "Task".ToUpper
                result = VEStructureTypes.Task

            Case "StoragePod".ToUpper
                result = VEStructureTypes.DatastoreCluster

            Case "DistributedVirtualPortgroup".ToUpper
                result = VEStructureTypes.DistributedVirtualPortgroup

        End Select

        ' return the objects VEStructureType
        Return result
    End Function

    ''' <summary>
    ''' Same mapping as above, but a "Folder" is classified by the first child type name that
    ''' matches a known kind. Example: childTypes {"Folder", "VirtualMachine"} skips "FOLDER", then
    ''' matches "VIRTUALMACHINE" and returns VMFolder.
    ''' </summary>
    Private Function GetVEStructureType(ByVal managedObject As VimApi.ManagedObjectReference, ByVal childTypes As String()) As VEStructureTypes
        Dim result As VEStructureTypes = Nothing

        ' check the object type (as long as folder types can vary )
        Select Case managedObject.type.ToUpper
            Case "Datastore".ToUpper
                result = VEStructureTypes.Datastore

            Case "Datacenter".ToUpper
                result = VEStructureTypes.Datacenter

            Case "ClusterComputeResource".ToUpper
                result = VEStructureTypes.Cluster

            Case "ComputeResource".ToUpper
                result = VEStructureTypes.ComputeResource

            Case "Folder".ToUpper
                result = VEStructureTypes.HostFolder
                ' With no child types, or none that match, the folder stays HostFolder.
                If (childTypes IsNot Nothing) Then
                    For Each sChildEntity As String In childTypes
                        Select Case sChildEntity.ToUpper
                            Case "Datacenter".ToUpper
                                result = VEStructureTypes.DataCenterFolder
                                Exit For

                            Case "ComputeResource".ToUpper
                                result = VEStructureTypes.HostFolder
                                Exit For

                            Case "Virtualmachine".ToUpper, _
                                 "VirtualApp".ToUpper
                                result = VEStructureTypes.VMFolder
                                Exit For

                            Case "Datastore".ToUpper, _
                                 "StoragePod".ToUpper
                                result = VEStructureTypes.DatastoreFolder
                                Exit For

                        End Select
                    Next
                End If

            Case "HostSystem".ToUpper
                result = VEStructureTypes.HostSystem

            Case "VirtualMachine".ToUpper
                result = VEStructureTypes.VirtualMachine

            Case "ResourcePool".ToUpper
                result = VEStructureTypes.ResourcePool

            Case "VirtualApp".ToUpper
                result = VEStructureTypes.VirtualApp

            Case "Network".ToUpper
                result = VEStructureTypes.Network

            Case "Task".ToUpper
                result = VEStructureTypes.Task

            Case "StoragePod".ToUpper
                result = VEStructureTypes.DatastoreCluster

            Case "DistributedVirtualPortgroup".ToUpper
                result = VEStructureTypes.DistributedVirtualPortgroup

        End Select

        ' return the objects VEStructureType
        Return result
    End Function

    ''' <summary>
    ''' Rejects UnKnown and empty identifiers, then wraps the values in a temporary item to reuse
    ''' GetManagedObject's type mapping.
    ''' </summary>
    Private Function GetManagedObjectByType(ByVal ObjectType As VEStructureTypes, ByVal ObjectIdentifier As String) As VimApi.ManagedObjectReference
        If ObjectType = VEStructureTypes.UnKnown Then Return Nothing
        If String.IsNullOrEmpty(ObjectIdentifier) Then Return Nothing

        Dim ManagedObject As New VEStructureItem
        ManagedObject.Identifier = ObjectIdentifier
        ManagedObject.MyType = ObjectType
        Return GetManagedObject(ManagedObject)

    End Function

    ''' <summary>
    ''' Lists the networks attached to the host whose identifier is given, keyed by network
    ''' identifier. Standard networks are added with their own name; distributed portgroups get the
    ''' switch name appended, and uplink portgroups are left out.
    ''' </summary>
    Public Overrides Function GetNetworks(ByVal ParentIdentifier As String) As SortedList(Of String, VEStructureItem)
        ' check arguments
        Dim result As New SortedList(Of String, VEStructureItem)
        Dim oChildObject As New VEStructureItem
        ' Returns Nothing when no connection can be made; a host without networks yields an empty
        ' list instead.
        If m_service Is Nothing Then If ConnectEnvironment() = False Then Return Nothing

        ' get all networks for the host
        Dim HostProperty As Vim25Api.DynamicProperty = GetProperty(New Vim25Api.ManagedObjectReference With {.type = "HostSystem", .Value = ParentIdentifier}, "network")
        ' The host's "network" property holds an array of references, which the loop iterates
        ' directly.
        If HostProperty IsNot Nothing AndAlso HostProperty.val IsNot Nothing Then
            For Each dvSwitch As Vim25Api.ManagedObjectReference In HostProperty.val
                With oChildObject
                    .Clear()
                    .VEType = VirtualEnvironmentType.vmware

                    ' build the base object
                    If dvSwitch.type.ToUpper = "DistributedVirtualPortgroup".ToUpper Then
                        ' Set to False when this portgroup turns out to be one of its switch's
                        ' uplink portgroups.
                        Dim IsVisible As Boolean = True
                        .MyType = VEStructureTypes.DistributedVirtualPortgroup
                        ' The identifier is set before the property loop because the uplink check
                        ' below compares against it.
                        .Identifier = dvSwitch.Value
                        Dim aryProperties As Vim25Api.DynamicProperty() = GetProperties(dvSwitch, New String() {"name", "config.distributedVirtualSwitch"})
                        Dim UplinkName As String = String.Empty
                        For Each oProperty As Vim25Api.DynamicProperty In aryProperties
                            Select Case oProperty.name.ToUpper
                                Case "name".ToUpper
                                    .Name = oProperty.val.ToString
                                Case "config.distributedVirtualSwitch".ToUpper
                                    ' get all uplink switches
                                    Dim UplinkSwitch As Vim25Api.ManagedObjectReference = oProperty.val
                                    ' Reads the owning switch's name and its uplink portgroup list
                                    ' in one query.
                                    Dim aryUplinks As Vim25Api.DynamicProperty() = GetProperties(UplinkSwitch, New String() {"name", "config.uplinkPortgroup"})
                                    For Each oUplink As Vim25Api.DynamicProperty In aryUplinks
                                        Select Case oUplink.name.ToUpper
                                            Case "name".ToUpper
                                                UplinkName = oUplink.val.ToString

                                            Case "config.uplinkPortgroup".ToUpper
                                                Dim moList() As Vim25Api.ManagedObjectReference = oUplink.val
                                                For Each moUplink As Vim25Api.ManagedObjectReference In moList
                                                    ' A match means this portgroup is an uplink
                                                    ' portgroup of the switch, so it is hidden from the
                                                    ' result.
                                                    If .Identifier = moUplink.Value Then
                                                        IsVisible = False
                                                    End If
                                                Next
                                        End Select
                                    Next
                            End Select
                        Next
                        ' The switch name and the uplink list can arrive in either order, so
                        ' visibility and display name are decided only after all properties are
                        ' read.
                        If IsVisible Then
                            If String.IsNullOrEmpty(UplinkName) Then
                                .DisplayName = .Name
                            Else
                                ' Example: portgroup "VLAN10" on switch "dvs01" is displayed as
                                ' "VLAN10 (dvs01)".
                                .DisplayName = String.Format("{0} ({1})", .Name, UplinkName)
                            End If
                            ' The shared working item is cloned so each list entry stays
                            ' independent; a duplicate identifier would make SortedList.Add throw.
                            result.Add(.Identifier, .Clone)
                        End If

                    Else
                        ' Any other network type is treated as a standard network and named by a
                        ' separate single-property query.
                        .MyType = VEStructureTypes.Network
                        .Identifier = dvSwitch.Value
                        .Name = GetProperty(dvSwitch, "name").val.ToString
                        .DisplayName = .Name

                        ' add the object
                        result.Add(.Identifier, .Clone)
                    End If

                End With

            Next
        End If

        ' return the result
        Return result
    End Function

    ''' <summary>
    ''' Uses the short VM property path set, the same as the overload below when AllInfos is False.
    ''' </summary>
    Protected Overrides Function GetObjectChilds(StartObject As VEStructureItem, ChildType As ObjectTypes) As Dictionary(Of String, VirtualMachine)
        Return GetChilds(StartObject, ChildType, m_strShortVMPathSet)

    End Function

    ''' <summary>
    ''' AllInfos chooses between the extended and the short VM property path sets passed on to
    ''' GetChilds.
    ''' </summary>
    Protected Overrides Function GetObjectChilds(StartObject As VEStructureItem, ChildType As ObjectTypes, AllInfos As Boolean) As Dictionary(Of String, VirtualMachine)
        If AllInfos Then
            Return GetChilds(StartObject, ChildType, m_strExtendedVMPathSet)
        Else
            Return GetChilds(StartObject, ChildType, m_strShortVMPathSet)
        End If
    End Function


    ''' <summary>
    ''' Finds the cluster or standalone compute resource that contains the item and returns it as a
    ''' new item with its name read from the server. Returns Nothing for a null item, an unmappable
    ''' type, or when no such ancestor exists.
    ''' </summary>
    Public Overrides Function GetObjectCluster(ByVal ChildObject As VEStructureItem) As VEStructureItem
        ' check parameters
        Dim ManagedObject As Vim25Api.ManagedObjectReference = New Vim25Api.ManagedObjectReference
        If ChildObject Is Nothing Then Return Nothing

        ManagedObject = GetManagedObject(ChildObject)

        ' return result
        Dim result As New VEStructureItem

        ' The search starts with the object itself, so a cluster item resolves to itself.
        ManagedObject = GetObjectVMwareCluster(ManagedObject)
        If ManagedObject Is Nothing Then Return Nothing
        ' A plain ComputeResource is kept distinct from a ClusterComputeResource in the returned
        ' type.
        If ManagedObject.type = "ComputeResource" Then
            result.MyType = VEStructureTypes.ComputeResource
        Else
            result.MyType = VEStructureTypes.Cluster
        End If

        result.Identifier = ManagedObject.Value
        result.Name = GetProperty(ManagedObject, "name").val.ToString

        Return result

    End Function

    Public Overrides Function GetObjectDatacenter(ByVal ChildObject As VEStructureItem) As VEStructureItem
        ' check parameters
        Dim ManagedObject As VimApi.ManagedObjectReference = New VimApi.ManagedObjectReference
        If ChildObject Is Nothing Then Return Nothing

        ManagedObject = GetManagedObject(ChildObject)

        ' return result
        Dim result As New VEStructureItem

        ManagedObject = Me.GetObjectVMwareDatacenter(ManagedObject)
        If ManagedObject IsNot Nothing Then
            result.MyType = VEStructureTypes.Datacenter
            result.Identifier = ManagedObject.Value
            result.Name = GetProperty(ManagedObject, "name").val.ToString
            Return result
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Climbs the "parent" chain, starting with the given object, until a ClusterComputeResource or
    ''' ComputeResource is found. The walk ends with Nothing when a parent property is missing or
    ''' null, as at the inventory root.
    ''' </summary>
    Private Function GetObjectVMwareCluster(ChildObject As VimApi.ManagedObjectReference) As VimApi.ManagedObjectReference
        ' check the parameter
        If ChildObject Is Nothing Then Return Nothing

        ' check whether the object is a cluster object or not
        Do
            Dim ParentProperty As VimApi.DynamicProperty

            ' The type comparison is case-sensitive and matches vSphere's type names exactly.
            Select Case ChildObject.type
                Case "ClusterComputeResource",
                     "ComputeResource"
                    ' object found so return it
                    Return ChildObject

            End Select

            ' Each step costs one server round trip through GetProperty.
            ParentProperty = GetProperty(ChildObject, "parent")
            If ParentProperty Is Nothing Then Exit Do
            If ParentProperty.val Is Nothing Then Exit Do

            ' get the next parent
            ChildObject = ParentProperty.val
        Loop While (ChildObject.type IsNot Nothing)

        ' return the result
        Return Nothing
    End Function

    ''' <summary>
    ''' Same upward walk as the cluster search, stopping at the first "Datacenter", including the
    ''' starting object itself.
    ''' </summary>
    Private Function GetObjectVMwareDatacenter(ChildObject As VimApi.ManagedObjectReference) As VimApi.ManagedObjectReference
        ' check the parameter
        If ChildObject Is Nothing Then Return Nothing

        ' check whether the object is a datacenter object or not
        Do
            Dim ParentProperty As VimApi.DynamicProperty

            Select Case ChildObject.type
                Case "Datacenter"
                    ' object found so return it
                    Return ChildObject

            End Select

            ParentProperty = GetProperty(ChildObject, "parent")
            If ParentProperty Is Nothing Then Exit Do
            If ParentProperty.val Is Nothing Then Exit Do

            ' get the next parent
            ChildObject = ParentProperty.val
        Loop While (ChildObject.type IsNot Nothing)

        ' return the result
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first property of a single-path query, or Nothing when the connection fails or
    ''' the server returns no value for that path.
    ''' </summary>
    Private Function GetProperty(ManagedObject As VimApi.ManagedObjectReference, ObjectProperty As String) As VimApi.DynamicProperty
        ' retrieve properties
        Dim Properties As VimApi.DynamicProperty() = GetProperties(ManagedObject, New String() {ObjectProperty})
        If Properties IsNot Nothing AndAlso Properties.Length > 0 Then Return Properties(0)

        ' return the result
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the requested property paths of one object through the property collector, connecting
    ''' first if no service exists yet. Returns the first object's propSet, or Nothing when nothing
    ''' comes back, so callers must handle Nothing and should match properties by name rather than
    ''' position.
    ''' </summary>
    Private Function GetProperties(ByVal ManagedObject As VimApi.ManagedObjectReference, ByVal PropertiesSet As String()) As VimApi.DynamicProperty()
        ' check arguments
        If m_service Is Nothing Then
            ' A failed connection yields Nothing, which callers treat the same as "no properties".
            If ConnectEnvironment() = False Then Return Nothing
        End If

        ' prepare arguments
        Dim Properties As New VimApi.PropertySpec With {.type = ManagedObject.type, _
                                                        .pathSet = PropertiesSet}
        ' The object spec has no traversal, so only the given object is read, never its children.
        Dim NewObjectSet As New VimApi.ObjectSpec With {.obj = ManagedObject}
        Dim FilterSpec As New VimApi.PropertyFilterSpec With {.propSet = New VimApi.PropertySpec() {Properties}, _
                                                              .objectSet = New VimApi.ObjectSpec() {NewObjectSet}}

        ' retrieve properties
        Dim Properties2 As VimApi.ObjectContent() = _
            RetrieveProperties(m_propCol, _
                               New VimApi.PropertyFilterSpec() {FilterSpec})
        ' Results for a single object arrive as the first ObjectContent; an empty propSet is
        ' reported as Nothing rather than an empty array.
        If Properties2 IsNot Nothing AndAlso Properties2.Length > 0 AndAlso Properties2(0).propSet IsNot Nothing AndAlso Properties2(0).propSet.Length > 0 Then Return Properties2(0).propSet

        ' return the result
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the "info" property of a task reference. When the server answers with a SOAP fault the
    ''' lookup is delegated to GetTaskByCollector with both references; other exceptions are
    ''' swallowed and give Nothing.
    ''' </summary>
    Private Function GetTaskInfo(ByVal Task As VimApi.ManagedObjectReference, ByVal TaskObject As VimApi.ManagedObjectReference) As VimApi.TaskInfo
        ' check the parameter and initialize the result
        If Task Is Nothing Then Return Nothing
        Dim result As VimApi.TaskInfo = Nothing

        ' define the task informations to read
        Try
            ' The task's own type is used in the property spec so the request matches the object
            ' being read.
            Dim TaskProperty As New VimApi.PropertySpec With {.type = Task.type, .pathSet = New String() {"info"}}

            ' define objects for which this above task informations will be read
            Dim ObjectToRead As New VimApi.ObjectSpec With {.obj = Task}

            ' put the arguments together
            Dim FilterSpec As New VimApi.PropertyFilterSpec With {.propSet = New VimApi.PropertySpec() {TaskProperty}, _
                                                                  .objectSet = New VimApi.ObjectSpec() {ObjectToRead}}
            ' retrieve the objects resource pools and properties
            Dim Properties As VimApi.ObjectContent() = RetrieveProperties(m_propCol, New VimApi.PropertyFilterSpec() {FilterSpec})

            ' get the result value
            If Properties IsNot Nothing AndAlso Properties.Length > 0 AndAlso Properties(0).propSet.Length >= 0 Then
                ' The "info" value is returned as the task's TaskInfo.
                result = Properties(0).propSet(0).val
            End If

        Catch ex As System.Web.Services.Protocols.SoapException
            ' SOAP faults switch to the collector-based lookup instead of returning Nothing.
            Return GetTaskByCollector(Task, TaskObject)

        Catch ex As Exception
            ' Do nothing

        End Try

        ' return the result
        Return result
    End Function

#End Region

End Class
