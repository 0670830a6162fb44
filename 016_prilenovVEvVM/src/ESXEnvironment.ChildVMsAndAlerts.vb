' Runs virtual machine operations against a vSphere endpoint over one shared service connection.
' It deletes a machine after powering it off, disconnects, lists triggered alarms, issues a clone
' ticket, and collects virtual machines or datastore-cluster data with PropertyCollector
' traversals. Each of these entry points except DisconnectEnvironment calls ConnectEnvironment
' when m_service is Nothing, so after DisconnectEnvironment resets m_service and m_sic the next
' call reconnects. The collection methods build a PropertyFilterSpec whose named TraversalSpecs
' walk down the inventory from a start object. They pass it to RetrieveProperties on
' m_sic.propertyCollector and turn each returned ObjectContent into a VirtualMachine or
' VEStructureItem.
Option Strict On
Option Explicit On

Imports System.IO

Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Imports System.Linq

Imports prileno.vVE.Structures

Imports Vim25Api
Imports System.Web.Services.Protocols
Imports VEApi.My.Resources
Imports prileno.Structures


Partial Public Class ESXEnvironment
    Inherits VEConnector

#Region "Member"

#End Region

    ''' <summary>
    ''' Returns False if the connection cannot be made or the power-off task fails. Otherwise it
    ''' starts the destroy and returns True without waiting for it, so True does not mean the
    ''' machine is already gone.
    ''' </summary>
    Public Overrides Function DeleteVM(ByVal VM As VirtualMachine) As Boolean
        If m_service Is Nothing Then
            If Not ConnectEnvironment() Then Return False
        End If

        ' The reference is built from VM.Identifier alone, so the identifier must be the managed
        ' object value of a VirtualMachine on this endpoint.
        Dim mor_vm = New ManagedObjectReference()
        mor_vm.type = "VirtualMachine"
        mor_vm.Value = VM.Identifier
        Dim VMState = GetVirtualMachineOrTemplate(VM.Identifier, False).PowerStatus

        ' A running or suspended machine is powered off first, and the destroy is only issued once
        ' that task reports success.
        If Not VMState = PowerState.PowerOff Then
            Dim mor_Task As ManagedObjectReference = PowerOffVM_Task(mor_vm)

            ' The loop polls until the task succeeds or fails. If m_disposedValue becomes True
            ' first, the loop ends and execution continues to the destroy step.
            Do While Not m_disposedValue
                Dim ProgressState = GetTaskInfo(mor_Task, GetManagedObjectByType(VEStructureTypes.VirtualMachine, VM.Identifier))

                ' A missing task info counts as a failure, the same as an error state, so the
                ' method stops here rather than destroying a machine whose power state is unknown.
                If ProgressState Is Nothing OrElse ProgressState.state = TaskInfoState.error Then
                    Dim strTaskName As String = String.Empty

                    ' Task descriptions are loaded once on first need and reused afterwards, which
                    ' gives a readable task name for the error event.
                    If m_lstTaskDescs Is Nothing Then
                        GetTaskDescriptions()
                    End If

                    ' ProgressState is checked again because this branch is also reached when it
                    ' is Nothing, and descriptionId would then throw.
                    If ProgressState IsNot Nothing AndAlso m_lstTaskDescs.ContainsKey(ProgressState.descriptionId) Then
                        strTaskName = m_lstTaskDescs.Item(ProgressState.descriptionId)
                    End If

                    ' With no task info, both the task name and the message are passed as empty
                    ' strings.
                    EventTaskErrorOccurred(strTaskName, If(ProgressState Is Nothing, String.Empty, ProgressState.error.localizedMessage), VM.Identifier, Nothing, ConnectedAddress)

                    Return False
                End If

                ' Any state other than success or error, such as queued or running, waits 500
                ' milliseconds and asks again.
                If ProgressState.state = TaskInfoState.success Then
                    Exit Do
                Else
                    Threading.Thread.Sleep(500)
                End If

            Loop

        End If

        ' The call is not awaited, so any failure of the destroy step is not reflected in this
        ' method's return value.
        Destroy_TaskAsync(mor_vm, VM)

        Return True
    End Function

    ''' <summary>
    ''' ConnectedAddress is cleared even when no service exists, so the object always reads as
    ''' disconnected afterwards.
    ''' </summary>
    Public Overrides Sub DisconnectEnvironment()
        ConnectedAddress = String.Empty

        If m_service IsNot Nothing Then
            Try
                If m_lstRoleList IsNot Nothing Then
                    m_lstRoleList.Clear()
                End If

                ' Logout errors are swallowed on their own so that Dispose still runs on a session
                ' that has already expired or dropped.
                Try
                    m_service.Logout(m_sic.sessionManager)
                Catch
                End Try
                m_service.Dispose()
            Catch ex As Exception
            End Try

            ' Setting both fields to Nothing is what makes every other method in this class
            ' reconnect on its next call.
            m_service = Nothing
            m_sic = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when no connection can be made, and an empty list when nothing is triggered.
    ''' Filter must not be Nothing. When it holds ItemType it must also hold ItemIdentifier, and
    ''' ItemType must be an integer string for the VEStructureTypes value.
    ''' </summary>
    Public Overrides Function GetAlerts(ByVal Filter As Dictionary(Of SearchOptions, String)) As SortedList(Of Integer, VEAlarm)
        Dim lstAlarms As New SortedList(Of Integer, VEAlarm)
        Dim dicAlarmInfos As New Dictionary(Of String, AlarmInfo)
        Dim morEntity As ManagedObjectReference = Nothing

        Try
            If m_service Is Nothing Then
                If Not ConnectEnvironment() Then Return Nothing
            End If

            ' All alarm definitions are read up front so each triggered state can be matched to
            ' its name and description by the alarm reference value.
            Dim morAlarms() As ManagedObjectReference = GetAlarm(m_sic.alarmManager, Nothing)

            ' morEntity is reused as the loop variable, which is why it is reset to Nothing after
            ' the loop.
            For Each morEntity In morAlarms
                Try
                    Dim info As AlarmInfo = DirectCast(GetProperty(morEntity, "info").val, AlarmInfo)
                    ' A definition whose info cannot be read, or whose key is already present,
                    ' throws inside the inner Try and is skipped.
                    dicAlarmInfos.Add(info.alarm.Value, info)
                Catch exInfo As Exception
                End Try
            Next

            ' Without this reset, the last alarm reference would be taken as the filter entity
            ' when no ItemType filter is given.
            morEntity = Nothing

            If Filter.ContainsKey(SearchOptions.ItemType) Then
                morEntity = GetManagedObjectByType(CType(Convert.ToInt32(Filter(SearchOptions.ItemType)), VEStructureTypes), Filter(SearchOptions.ItemIdentifier))
            End If

            Dim dpTriggered As DynamicProperty

            ' With no entity, or an empty reference value, the root folder is queried, so
            ' triggered alarms for the whole inventory are returned.
            If morEntity Is Nothing OrElse morEntity.Value.Length = 0 Then
                dpTriggered = GetProperty(m_sic.rootFolder, "triggeredAlarmState")
            Else
                dpTriggered = GetProperty(morEntity, "triggeredAlarmState")
            End If

            If dpTriggered IsNot Nothing Then
                Dim intIndex As Integer = 1
                ' One VEAlarm is reused and cleared for each state, and a clone is stored. The
                ' entries in the list therefore never share this instance.
                Dim alarm As New VEAlarm()

                For Each state As AlarmState In DirectCast(dpTriggered.val, AlarmState())
                    With alarm
                        .Clear()
                        .AlarmTime = state.time

                        ' Datastores take their target name from info.name. Every other entity
                        ' type reads its name property directly.
                        If state.entity.type = "Datastore" Then
                            .Target = DirectCast(GetProperty(state.entity, "info").val, DatastoreInfo).name
                        Else
                            .Target = GetProperty(state.entity, "name").val.ToString()
                        End If
                    End With

                    ' When no definition matches, the name and description stay as Clear left
                    ' them.
                    If dicAlarmInfos.ContainsKey(state.alarm.Value) Then
                        With dicAlarmInfos(state.alarm.Value)
                            alarm.AlarmDescription = .description
                            alarm.AlarmName = .name
                        End With
                    End If

                    ' Keys are a running index that starts at 1. For example, three triggered
                    ' states produce the keys 1, 2 and 3, in the order the server returned them.
                    lstAlarms.Add(intIndex, DirectCast(alarm.Clone(), VEAlarm))
                    intIndex += 1
                Next
            End If

        Catch ex As Exception
            ' The exception is rethrown unchanged. The Finally block only releases the lookup
            ' dictionary.
            Throw
        Finally
            dicAlarmInfos.Clear()
        End Try

        Return lstAlarms
    End Function

    ''' <summary>
    ''' Returns Nothing when no connection can be made. Otherwise it asks the session manager of the
    ''' current session for a ticket.
    ''' </summary>
    Public Function AcquireCloneTicket() As String
        If m_service Is Nothing Then
            If Not ConnectEnvironment() Then Return Nothing
        End If

        Return AcquireCloneTicket(m_sic.sessionManager)
    End Function

    ''' <summary>
    ''' Collects every VirtualMachine below StartObject, keyed by identifier. The properties read
    ''' are those in PathSet, or the extended path set for machines whose m_ChildList entry has
    ''' AllProperties set.
    ''' </summary>
    Private Function GetChilds(ByVal StartObject As VEStructureItem, ByVal ChildType As ObjectTypes, ByVal PathSet() As String) As Dictionary(Of String, VirtualMachine)
        If m_service Is Nothing Then
            If Not ConnectEnvironment() Then Return Nothing
        End If

        ' The root folder is used when StartObject is Nothing or is of the VirtualEnvironment or
        ' Unknown type.
        Dim morStart As ManagedObjectReference = m_sic.rootFolder

        If StartObject IsNot Nothing AndAlso (Not (StartObject.MyType = VEStructureTypes.VirtualEnvironment) And Not (StartObject.MyType = VEStructureTypes.Unknown)) Then
            morStart = GetManagedObject(StartObject)
        End If

        ' rpToVm is the leaf step from a resource pool to its machines. It has no selectSet, so
        ' the walk stops there.
        Dim rpToVm As New TraversalSpec()
        rpToVm.name = "rpToVm"
        rpToVm.type = "ResourcePool"
        rpToVm.path = "vm"
        rpToVm.skip = False
        rpToVm.skipSpecified = True

        ' rpToRp names itself in its selectSet, so nested resource pools are followed to any
        ' depth, and each level also reaches its machines through rpToVm.
        Dim rpToRp As New TraversalSpec()
        rpToRp.name = "rpToRp"
        rpToRp.type = "ResourcePool"
        rpToRp.path = "resourcePool"
        rpToRp.skip = False
        rpToRp.skipSpecified = True
        rpToRp.selectSet = New SelectionSpec() {New SelectionSpec(), New SelectionSpec()}
        rpToRp.selectSet(0).name = "rpToRp"
        rpToRp.selectSet(1).name = "rpToVm"

        Dim crToRp As New TraversalSpec()
        crToRp.name = "crToRp"
        crToRp.type = "ComputeResource"
        crToRp.path = "resourcePool"
        crToRp.skip = False
        crToRp.skipSpecified = True
        crToRp.selectSet = New SelectionSpec() {New SelectionSpec(), New SelectionSpec()}
        crToRp.selectSet(0).name = "rpToRp"
        crToRp.selectSet(1).name = "rpToVm"

        ' Compute resources are followed both to their hosts here and to their root resource pool
        ' through crToRp. A machine can therefore be reached by more than one path.
        Dim crToH As New TraversalSpec()
        crToH.name = "crToH"
        crToH.type = "ComputeResource"
        crToH.path = "host"
        crToH.skip = False
        crToH.skipSpecified = True
        crToH.selectSet = New SelectionSpec() {New SelectionSpec()}
        crToH.selectSet(0).name = "HToVm"

        ' dcToHf and dcToVmf step from a datacenter into its host folder and its VM folder, then
        ' continue through visitFolders.
        Dim dcToHf As New TraversalSpec()
        dcToHf.name = "dcToHf"
        dcToHf.type = "Datacenter"
        dcToHf.path = "hostFolder"
        dcToHf.skip = False
        dcToHf.skipSpecified = True
        dcToHf.selectSet = New SelectionSpec() {New SelectionSpec()}
        dcToHf.selectSet(0).name = "visitFolders"

        Dim dcToVmf As New TraversalSpec()
        dcToVmf.name = "dcToVmf"
        dcToVmf.type = "Datacenter"
        dcToVmf.path = "vmFolder"
        dcToVmf.skip = False
        dcToVmf.skipSpecified = True
        dcToVmf.selectSet = New SelectionSpec() {New SelectionSpec()}
        dcToVmf.selectSet(0).name = "visitFolders"

        Dim HToVm As New TraversalSpec()
        HToVm.name = "HToVm"
        HToVm.type = "HostSystem"
        HToVm.path = "vm"
        HToVm.skip = False
        HToVm.skipSpecified = True
        HToVm.selectSet = New SelectionSpec() {New SelectionSpec()}
        HToVm.selectSet(0).name = "visitFolders"

        ' visitFolders recurses through Folder.childEntity and hands each child to the spec that
        ' matches its type. This is how the walk passes from folders into datacenters, compute
        ' resources, hosts and pools.
        Dim visitFolders As New TraversalSpec()
        visitFolders.name = "visitFolders"
        visitFolders.type = "Folder"
        visitFolders.path = "childEntity"
        visitFolders.skip = False
        visitFolders.skipSpecified = True
        visitFolders.selectSet = New SelectionSpec() {New SelectionSpec(), New SelectionSpec(), New SelectionSpec(), New SelectionSpec(), New SelectionSpec(), New SelectionSpec(), New SelectionSpec()}
        visitFolders.selectSet(0).name = "visitFolders"
        visitFolders.selectSet(1).name = "dcToHf"
        visitFolders.selectSet(2).name = "dcToVmf"
        visitFolders.selectSet(3).name = "crToH"
        visitFolders.selectSet(4).name = "crToRp"
        visitFolders.selectSet(5).name = "HToVm"
        visitFolders.selectSet(6).name = "rpToVm"

        ' Every name used in a selectSet above matches one spec in this array, and all of them are
        ' also applied to the start object itself.
        Dim selectionSpecs() As SelectionSpec = New SelectionSpec() {visitFolders, dcToVmf, dcToHf, crToH, crToRp, rpToRp, HToVm, rpToVm}

        ' Only VirtualMachine objects report properties, so the folders, hosts and pools along the
        ' way are traversed but not returned.
        Dim propSpec As New PropertySpec()
        propSpec.type = "VirtualMachine"
        propSpec.all = False
        propSpec.pathSet = PathSet

        Dim propFilterSpec As New PropertyFilterSpec()
        propFilterSpec.propSet = New PropertySpec() {propSpec}
        propFilterSpec.objectSet = New ObjectSpec() {New ObjectSpec()}
        propFilterSpec.objectSet(0).obj = morStart
        propFilterSpec.objectSet(0).skip = False
        propFilterSpec.objectSet(0).selectSet = selectionSpecs

        Dim dicVMs As New Dictionary(Of String, VirtualMachine)
        ' One request fetches the whole tree. A Nothing result leaves the returned dictionary
        ' empty.
        Dim objContents() As ObjectContent = RetrieveProperties(m_sic.propertyCollector, New PropertyFilterSpec() {propFilterSpec})

        If objContents IsNot Nothing Then
            Dim propertyCache As New EsxManagedObjectPropertyCache()
            ' EventObjectChildCount receives the total before the loop, and
            ' EventStepReadObjectChilds is called once for each returned object.
            EventObjectChildCount(objContents.Length)

            For Each objContent As ObjectContent In objContents
                MyBase.EventStepReadObjectChilds()

                Dim vm As New VirtualMachine()

                ' Machines marked in m_ChildList with AllProperties are read again with the
                ' extended path set. All others use the properties already returned by the bulk
                ' request.
                If m_ChildList IsNot Nothing AndAlso m_ChildList.ContainsKey(objContent.obj.Value) AndAlso m_ChildList(objContent.obj.Value).AllProperties Then
                    vm = SetVMProperties(objContent.obj.Value, GetProperties(objContent.obj, m_strExtendedVMPathSet), ChildType, propertyCache, False)
                Else
                    vm = SetVMProperties(objContent.obj.Value, objContent.propSet, ChildType, propertyCache, False)
                End If

                ' SetVMProperties may return Nothing, and such objects are left out. A repeated
                ' identifier would make Dictionary.Add throw.
                If vm IsNot Nothing Then
                    dicVMs.Add(vm.Identifier, vm)
                End If
            Next
        End If

        Return dicVMs
    End Function

    ''' <summary>
    ''' Works like GetChilds, but the traversal also enters each datacenter's datastore folder and
    ''' storage pods. It passes True to SetVMProperties and stores a clone of each machine.
    ''' </summary>
    Private Function GetDataStorePodChilds(ByVal StartObject As VEStructureItem, ByVal ChildType As ObjectTypes, ByVal PathSet() As String) As Dictionary(Of String, VirtualMachine)
        If m_service Is Nothing Then
            If Not ConnectEnvironment() Then Return Nothing
        End If

        Dim morStart As ManagedObjectReference = m_sic.rootFolder

        If StartObject IsNot Nothing AndAlso (Not (StartObject.MyType = VEStructureTypes.VirtualEnvironment) And Not (StartObject.MyType = VEStructureTypes.Unknown)) Then
            morStart = GetManagedObject(StartObject)
        End If

        Dim rpToVm As New TraversalSpec()
        rpToVm.name = "rpToVm"
        rpToVm.type = "ResourcePool"
        rpToVm.path = "vm"
        rpToVm.skip = False
        rpToVm.skipSpecified = True

        Dim rpToRp As New TraversalSpec()
        rpToRp.name = "rpToRp"
        rpToRp.type = "ResourcePool"
        rpToRp.path = "resourcePool"
        rpToRp.skip = False
        rpToRp.skipSpecified = True
        rpToRp.selectSet = New SelectionSpec() {New SelectionSpec(), New SelectionSpec()}
        rpToRp.selectSet(0).name = "rpToRp"
        rpToRp.selectSet(1).name = "rpToVm"

        Dim crToRp As New TraversalSpec()
        crToRp.name = "crToRp"
        crToRp.type = "ComputeResource"
        crToRp.path = "resourcePool"
        crToRp.skip = False
        crToRp.skipSpecified = True
        crToRp.selectSet = New SelectionSpec() {New SelectionSpec(), New SelectionSpec()}
        crToRp.selectSet(0).name = "rpToRp"
        crToRp.selectSet(1).name = "rpToVm"

        ' dspToDs follows StoragePod.childEntity and names itself. No other spec names it, so it
        ' is reached only from the start object's own selectSet and through its own recursion.
        Dim dspToDs As New TraversalSpec()
        dspToDs.name = "dspToDs"
        dspToDs.type = "StoragePod"
        dspToDs.path = "childEntity"
        dspToDs.skip = False
        dspToDs.skipSpecified = True
        dspToDs.selectSet = New SelectionSpec() {New SelectionSpec()}
        dspToDs.selectSet(0).name = "dspToDs"

        ' dcToDsf steps from a datacenter into its datastore folder and continues through
        ' visitFolders.
        Dim dcToDsf As New TraversalSpec()
        dcToDsf.name = "dcToDsf"
        dcToDsf.type = "Datacenter"
        dcToDsf.path = "datastoreFolder"
        dcToDsf.skip = False
        dcToDsf.skipSpecified = True
        dcToDsf.selectSet = New SelectionSpec() {New SelectionSpec()}
        dcToDsf.selectSet(0).name = "visitFolders"

        Dim crToH As New TraversalSpec()
        crToH.name = "crToH"
        crToH.type = "ComputeResource"
        crToH.path = "host"
        crToH.skip = False
        crToH.skipSpecified = True
        crToH.selectSet = New SelectionSpec() {New SelectionSpec()}
        crToH.selectSet(0).name = "HToVm"

        Dim dcToVmf As New TraversalSpec()
        dcToVmf.name = "dcToVmf"
        dcToVmf.type = "Datacenter"
        dcToVmf.path = "vmFolder"
        dcToVmf.skip = False
        dcToVmf.skipSpecified = True
        dcToVmf.selectSet = New SelectionSpec() {New SelectionSpec()}
        dcToVmf.selectSet(0).name = "visitFolders"

        Dim HToVm As New TraversalSpec()
        HToVm.name = "HToVm"
        HToVm.type = "HostSystem"
        HToVm.path = "vm"
        HToVm.skip = False
        HToVm.skipSpecified = True
        HToVm.selectSet = New SelectionSpec() {New SelectionSpec()}
        HToVm.selectSet(0).name = "visitFolders"

        Dim visitFolders As New TraversalSpec()
        visitFolders.name = "visitFolders"
        visitFolders.type = "Folder"
        visitFolders.path = "childEntity"
        visitFolders.skip = False
        visitFolders.skipSpecified = True
        visitFolders.selectSet = New SelectionSpec() {New SelectionSpec(), New SelectionSpec(), New SelectionSpec(), New SelectionSpec(), New SelectionSpec(), New SelectionSpec(), New SelectionSpec()}
        visitFolders.selectSet(0).name = "visitFolders"
        visitFolders.selectSet(1).name = "dcToDsf"
        visitFolders.selectSet(2).name = "dcToVmf"
        visitFolders.selectSet(3).name = "crToH"
        visitFolders.selectSet(4).name = "crToRp"
        visitFolders.selectSet(5).name = "HToVm"
        visitFolders.selectSet(6).name = "rpToVm"

        ' This array adds dcToDsf and dspToDs in place of dcToHf. As in GetChilds, each of these
        ' specs also applies directly to the start object.
        Dim selectionSpecs() As SelectionSpec = New SelectionSpec() {visitFolders, dcToDsf, dspToDs, crToRp, rpToRp, rpToVm, dcToVmf, crToH, HToVm}

        Dim propSpec As New PropertySpec()
        propSpec.type = "VirtualMachine"
        propSpec.all = False
        propSpec.pathSet = PathSet

        Dim propFilterSpec As New PropertyFilterSpec()
        propFilterSpec.propSet = New PropertySpec() {propSpec}
        propFilterSpec.objectSet = New ObjectSpec() {New ObjectSpec()}
        propFilterSpec.objectSet(0).obj = morStart
        propFilterSpec.objectSet(0).skip = False
        propFilterSpec.objectSet(0).selectSet = selectionSpecs

        Dim dicVMs As New Dictionary(Of String, VirtualMachine)
        ' One VirtualMachine variable is reused across the loop. Clear acts on the previous
        ' result, and the dictionary holds clones, so the stored entries are not changed by it.
        Dim vm As New VirtualMachine()
        Dim objContents() As ObjectContent = RetrieveProperties(m_sic.propertyCollector, New PropertyFilterSpec() {propFilterSpec})

        If objContents IsNot Nothing Then
            Dim propertyCache As New EsxManagedObjectPropertyCache()
            EventObjectChildCount(objContents.Length)

            For Each objContent As ObjectContent In objContents
                MyBase.EventStepReadObjectChilds()

                If vm IsNot Nothing Then
                    vm.Clear()
                End If

                If m_ChildList IsNot Nothing AndAlso m_ChildList.ContainsKey(objContent.obj.Value) AndAlso m_ChildList(objContent.obj.Value).AllProperties Then
                    vm = SetVMProperties(objContent.obj.Value, GetProperties(objContent.obj, m_strExtendedVMPathSet), ChildType, propertyCache, True)
                Else
                    vm = SetVMProperties(objContent.obj.Value, objContent.propSet, ChildType, propertyCache, True)
                End If

                If vm IsNot Nothing Then
                    dicVMs.Add(vm.Identifier, DirectCast(vm.Clone(), VirtualMachine))
                End If
            Next
        End If

        Return dicVMs
    End Function

    ''' <summary>
    ''' Builds a DatastoreCluster item for the given storage pod, with its capacity, DRS flag and
    ''' one child item for each datastore. It returns Nothing when no connection can be made, when
    ''' the reference is Nothing, or when the pod itself is not in the result.
    ''' </summary>
    Private Function GetDataStoresOfCluster(ByVal storagePodReference As ManagedObjectReference) As VEStructureItem
        If m_service Is Nothing Then
            If Not ConnectEnvironment() Then Return Nothing
        End If

        If storagePodReference Is Nothing Then
            Return Nothing
        End If

        ' A single step from the pod to its direct children, with no selectSet, so datastores are
        ' reached but nested folders are not.
        Dim storageClusterToDatastore As New TraversalSpec()
        storageClusterToDatastore.name = "storageClusterToDatastore"
        storageClusterToDatastore.type = "StoragePod"
        storageClusterToDatastore.path = "childEntity"
        storageClusterToDatastore.skip = False
        storageClusterToDatastore.skipSpecified = True

        Dim dsPropSpec As New PropertySpec()
        dsPropSpec.type = "Datastore"
        dsPropSpec.all = False

        ' These values are declared outside the loops, so decFreeKB keeps its default of 0 when
        ' the pod reports no free space.
        Dim decLargest As Decimal
        Dim decTotal As Decimal
        Dim decFree As Decimal
        Dim decFreeKB As Decimal

        dsPropSpec.pathSet = New String() {"summary"}

        Dim podPropSpec As New PropertySpec()
        podPropSpec.type = "StoragePod"
        podPropSpec.all = False
        ' The pod's summary and its Storage DRS pod configuration are requested together with each
        ' datastore's summary in the same call.
        podPropSpec.pathSet = New String() {"summary", "podStorageDrsEntry.storageDrsConfig.podConfig"}

        Dim selectionSpecs() As SelectionSpec = New SelectionSpec() {storageClusterToDatastore}

        Dim propFilterSpec As New PropertyFilterSpec()
        propFilterSpec.propSet = New PropertySpec() {dsPropSpec, podPropSpec}
        propFilterSpec.objectSet = New ObjectSpec() {New ObjectSpec()}
        propFilterSpec.objectSet(0).obj = storagePodReference
        propFilterSpec.objectSet(0).skip = False
        propFilterSpec.objectSet(0).selectSet = selectionSpecs

        Dim objContents() As ObjectContent = RetrieveProperties(m_sic.propertyCollector, New PropertyFilterSpec() {propFilterSpec})
        Dim podItem As VEStructureItem = Nothing

        If objContents IsNot Nothing Then
            For Each objContent As ObjectContent In objContents
                ' The first pass finds the pod. The datastores are read in a second pass, because
                ' their items need podItem.Datastores to exist already.
                If objContent.obj.type = "StoragePod" Then
                    podItem = New VEStructureItem()
                    podItem.VEType = VirtualEnvironmentType.VMware
                    podItem.MyType = VEStructureTypes.DatastoreCluster
                    podItem.Datastores = New SortedList(Of String, VEStructureItem)
                    podItem.Properties = New Dictionary(Of String, Object)
                    podItem.Identifier = objContent.obj.Value

                    For Each dynProp As DynamicProperty In objContent.propSet
                        Select Case dynProp.name
                            Case "summary"
                                Dim podSummary As StoragePodSummary = DirectCast(dynProp.val, StoragePodSummary)
                                ' Bytes are converted to KB rounded to a whole number and to GB
                                ' rounded to two places. For example, 5368709120 bytes gives
                                ' 5242880 KB and 5.00 GB.
                                decFree = CDec(podSummary.freeSpace)
                                decTotal = CDec(podSummary.capacity)

                                If decFree <> 0 Then
                                    decFreeKB = Decimal.Round(decFree / 1024, 0)
                                    decFree = Decimal.Round(decFree / 1024 / 1024 / 1024, 2)
                                End If

                                If decTotal <> 0 Then
                                    decTotal = Decimal.Round(decTotal / 1024 / 1024 / 1024, 2)
                                End If

                                podItem.CapacityFreeInKB = CLng(decFreeKB)
                                podItem.CapacityFree = decFree
                                podItem.CapacityTotal = decTotal
                                podItem.Name = podSummary.name
                                podItem.DisplayName = podItem.Name
                                podItem.Properties.Add("summary", podSummary)

                            ' childEntity is never requested by either property spec, so this case
                            ' does nothing.
                            Case "childEntity"

                            Case "podStorageDrsEntry.storageDrsConfig.podConfig"
                                Dim podConfig As StorageDrsPodConfigInfo = DirectCast(dynProp.val, StorageDrsPodConfigInfo)
                                podItem.IsDRSEnabled = podConfig.enabled
                                podItem.Properties.Add("podConfig", podConfig)
                        End Select
                    Next
                End If
            Next

            If podItem IsNot Nothing Then
                For Each dsContent As ObjectContent In objContents
                    If dsContent.obj.type = "Datastore" Then
                        Dim dsItem As New VEStructureItem()
                        dsItem.VEType = VirtualEnvironmentType.VMware
                        dsItem.MyType = VEStructureTypes.Datastore
                        dsItem.Properties = New Dictionary(Of String, Object)
                        dsItem.Identifier = dsContent.obj.Value

                        For Each dsProp As DynamicProperty In dsContent.propSet
                            Select Case dsProp.name
                                Case "summary"
                                    Dim dsSummary As DatastoreSummary = DirectCast(dsProp.val, DatastoreSummary)
                                    SetDatastoreProperties(dsItem, dsSummary)
                            End Select
                        Next

                        ' Datastores are keyed by their managed object value, and a repeated value
                        ' would make SortedList.Add throw.
                        podItem.Datastores.Add(dsItem.Identifier, dsItem)
                    End If
                Next
            End If

            ' CapacityFreeLargest is the largest CapacityFree among the datastores set by
            ' SetDatastoreProperties, or 0 when the pod has none.
            decLargest = 0

            If podItem IsNot Nothing Then
                For Each dsEntry As VEStructureItem In podItem.Datastores.Values
                    decLargest = Math.Max(decLargest, dsEntry.CapacityFree)
                Next

                podItem.CapacityFreeLargest = decLargest
            End If
        End If

        Return podItem
    End Function

    ''' <summary>
    ''' Selects the extended or the short VM path set and passes it to the overload that takes a
    ''' path set.
    ''' </summary>
    Public Overrides Function GetVmAndTemplatesView(ByVal StartObject As VEStructureItem, ByVal AllProperties As Boolean) As VEStructureItem
        If AllProperties Then
            Return GetVmAndTemplatesView(StartObject, m_strExtendedVMPathSet)
        End If

        Return GetVmAndTemplatesView(StartObject, m_strShortVMPathSet)
    End Function

End Class
