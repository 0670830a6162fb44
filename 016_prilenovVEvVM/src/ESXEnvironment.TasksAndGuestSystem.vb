Partial Public Class ESXEnvironment
    Inherits VEConnector

#Region "public methods"
    ''' <summary>
    ''' get the tasks from the system
    ''' </summary>
    ''' <param name="Filter">the filter to the search fields - afaik search after descriptions makes no sense and is afaik currently not working</param>
    ''' <returns>a sorted list with the task items</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetTasks(ByVal Filter As Dictionary(Of SearchOptions, String)) As SortedList(Of Integer, TaskItemComplete)
        Dim rval As New SortedList(Of Integer, TaskItemComplete)

        Try

            If m_service Is Nothing Then
                If Not ConnectEnvironment() Then
                    Return Nothing
                End If
            End If

            'create the Filter
            Dim tfs As New Vim25Api.TaskFilterSpec

            'first set the time restrictions
            Dim tfsbytime As New Vim25Api.TaskFilterSpecByTime
            With tfsbytime
                .beginTimeSpecified = True
                ' BeginDateFilter is required; a missing key throws KeyNotFoundException, which is
                ' rethrown to the caller. The value is parsed as a Windows file time: a count of
                ' 100-nanosecond intervals, converted to local time.
                .beginTime = DateTime.FromFileTime(Convert.ToInt64(Filter(SearchOptions.TimeRangeStart)))
                .timeType = Vim25Api.TaskFilterSpecTimeOption.queuedTime
            End With
            tfs.time = tfsbytime

            'than try to set the entity
            'yes the code below says entity and no entityobejct
            If Filter.ContainsKey(SearchOptions.ItemType) Then
                Dim tfsbyentity As New Vim25Api.TaskFilterSpecByEntity
                Dim defaultEntity As Vim25Api.ManagedObjectReference = GetManagedObjectByType(CType(Convert.ToInt32(Filter(SearchOptions.ItemType)), VEStructureTypes), Filter(SearchOptions.ItemIdentifier))

                If Not defaultEntity Is Nothing Then
                    tfsbyentity.entity = defaultEntity

                    ' The recursion depends on the SearchState entry, not on SearchObjectType. It
                    ' is self only when SearchState equals the numeric value of VEFolder, and all
                    ' (the entity and its children) otherwise. SearchObjectIdentifier and
                    ' SearchState must both be present once SearchObjectType is.
                    Select Case Convert.ToInt32(Filter(SearchOptions.Entities))
                        Case CInt(SearchOptions.Entities_OnlyObject)
                            tfsbyentity.recursion = Vim25Api.TaskFilterSpecRecursionOption.self
                        Case Else
                            tfsbyentity.recursion = Vim25Api.TaskFilterSpecRecursionOption.all
                    End Select

                    ' An entity with an empty Value is not applied, so the filter stays time-only.
                    If tfsbyentity.entity.Value.Length > 0 Then
                        tfs.entity = tfsbyentity
                    End If
                End If
            End If

            'create the description reader
            Dim taskDescReader As Vim25Api.ManagedObjectReference = CreateCollectorForTasks(m_sic.taskManager, tfs)

            'set the reader to the first entry
            ResetCollector(taskDescReader)

            ' Loads the state and method caches that the loop below reads. Without this,
            ' m_lstTaskDescs could still be Nothing when ContainsKey is called.
            GetTaskDescriptions()

            'create the task info object
            Dim tia As New TaskItemComplete

            'set the step size to increase the performance
            Dim NextTasksCount As Integer
            ' SearchLoadOption is required. Its value picks the batch size passed to
            ' ReadNextTasks: 200 for LoadAllEvents, 50 for LoadAll, 20 for anything else.
            Select Case Convert.ToInt32(((Filter(SearchOptions.Numbers))))
                Case SearchOptions.Number_200
                    NextTasksCount = 200
                Case SearchOptions.Number_50
                    NextTasksCount = 50
                Case Else
                    NextTasksCount = 20
            End Select

            Dim i As Integer = 1

            For Each taskInfo As Vim25Api.TaskInfo In ReadNextTasks(taskDescReader, NextTasksCount)
                ' build the task status object
                With tia
                    ' The same tia is reused for every task, so it must be cleared first.
                    ' Otherwise StartTime, EndTime, Progress, ErrorMessage or ReasonUsername from
                    ' the previous task would carry over whenever the current task leaves them
                    ' unspecified.
                    .Clear()

                    If m_lstTaskDescs.ContainsKey(taskInfo.descriptionId) Then
                        .TaskDescription = m_lstTaskDescs.Item(taskInfo.descriptionId)
                    Else
                        .TaskDescription = taskInfo.descriptionId
                    End If
                    .TaskIdentifier = taskInfo.task.Value

                    If taskInfo.startTimeSpecified Then
                        .StartTime = taskInfo.startTime
                    End If

                    .QueuedTime = taskInfo.queueTime

                    If (taskInfo.completeTimeSpecified) Then
                        .EndTime = taskInfo.completeTime
                    End If

                    .EntityName = taskInfo.entityName

                    Select Case taskInfo.state
                        Case Vim25Api.TaskInfoState.error
                            .State = TaskStatus.ErrorOccurred
                            .ErrorMessage = taskInfo.error.localizedMessage
                        Case Vim25Api.TaskInfoState.queued
                            .State = TaskStatus.Queued
                        Case Vim25Api.TaskInfoState.success
                            .State = TaskStatus.Success
                        Case Vim25Api.TaskInfoState.running
                            .State = TaskStatus.Running
                            If taskInfo.progressSpecified Then
                                .Progress = taskInfo.progress
                            End If
                    End Select

                    If m_lstTaskStates.ContainsKey(taskInfo.state.ToString) Then
                        .StateDescription = m_lstTaskStates(taskInfo.state.ToString)
                    Else
                        .StateDescription = taskInfo.state.ToString
                    End If

                    ' reason is a TaskReasonUser only for tasks started by a user. For other
                    ' reason types the cast throws, the exception is swallowed, and ReasonUsername
                    ' keeps its cleared value.
                    Try
                        'get the user name
                        .ReasonUsername = CType(taskInfo.reason, Vim25Api.TaskReasonUser).userName
                    Catch excep As Exception
                    End Try

                End With

                ' tia is overwritten on the next pass, so a clone is stored rather than tia
                ' itself. Keys start at 1 and follow the order ReadNextTasks returns, so the
                ' sorted list keeps that order.
                rval.Add(i, CType(tia.Clone, TaskItemComplete))
                i += 1
            Next
            DestroyCollector(taskDescReader)

        Catch ex As Exception
            ' Exceptions are rethrown with their stack trace, unlike the lookup methods below,
            ' which return Nothing.
            Throw
        End Try

        ' Nothing is returned only when the connection fails; no matching tasks gives an empty
        ' list.
        Return rval
    End Function

    ''' <summary>
    ''' helper function just to get the descriptions for the task descriptions
    ''' we cache this informations on the object to derease the performance impact
    ''' as we need to call this function a lot of time but the source information
    ''' not really meet the requirements
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetTaskDescriptions()
        ' The server is only skipped when both caches already hold entries. If either is empty,
        ' the description is read again.
        If Not m_lstTaskStates Is Nothing AndAlso m_lstTaskStates.Count > 0 Then
            If Not m_lstTaskDescs Is Nothing AndAlso m_lstTaskDescs.Count > 0 Then
                Exit Sub
            End If
        End If

        Dim td As Vim25Api.TaskDescription = Nothing

        ' If the description cannot be read, td stays Nothing and both caches stay empty, so the
        ' next call tries again.
        Try
            td = CType(GetProperty(m_sic.taskManager, "description").val, Vim25Api.TaskDescription)
        Catch ex As Exception
        End Try

        If m_lstTaskStates Is Nothing Then
            m_lstTaskStates = New Dictionary(Of String, String)
        End If

        If Not td Is Nothing AndAlso Not td.state Is Nothing Then
            For Each ed As Vim25Api.ElementDescription In td.state
                m_lstTaskStates(ed.key) = ed.summary
            Next
        End If

        If m_lstTaskDescs Is Nothing Then
            m_lstTaskDescs = New Dictionary(Of String, String)
        End If

        If Not td Is Nothing AndAlso Not td.methodInfo Is Nothing Then
            For Each ed As Vim25Api.ElementDescription In td.methodInfo
                ' Keys are the method ids that GetTasks looks up by TaskInfo.descriptionId. The
                ' label is stored as the readable task description.
                m_lstTaskDescs(ed.key) = ed.label
            Next
        End If

    End Sub

    ''' <summary>
    ''' Finds a task by comparing Task.Value with TaskInfo.key over what ReadNextTasks returns for a
    ''' batch size of 1000. Returns Nothing when no entry matches.
    ''' </summary>
    Private Function GetTaskByCollector(ByVal Task As Vim25Api.ManagedObjectReference, ByVal ParentObject As Vim25Api.ManagedObjectReference) As Vim25Api.TaskInfo
        Try
            If m_service Is Nothing Then
                If Not ConnectEnvironment() Then
                    Return Nothing
                End If
            End If

            Dim tfs As New Vim25Api.TaskFilterSpec

            ' get only tasks in 28 days window
            If ParentObject Is Nothing Then
                Dim tfsbytime As New Vim25Api.TaskFilterSpecByTime
                With tfsbytime
                    .beginTimeSpecified = True
                    .beginTime = DateTime.Now.AddDays(-28)
                    .timeType = Vim25Api.TaskFilterSpecTimeOption.queuedTime
                End With
                tfs.time = tfsbytime
            Else
                'search for all Tasks
                Dim tfsbyentity As New Vim25Api.TaskFilterSpecByEntity
                tfsbyentity.entity = ParentObject
                tfsbyentity.recursion = Vim25Api.TaskFilterSpecRecursionOption.all
                ' A parent with an empty Value leaves the filter with neither a time nor an entity
                ' restriction.
                If tfsbyentity.entity.Value.Length > 0 Then
                    tfs.entity = tfsbyentity
                End If
            End If

            'create the description reader
            Dim taskDescReader As Vim25Api.ManagedObjectReference = CreateCollectorForTasks(m_sic.taskManager, tfs)

            'search the task in the collected task infos
            For Each taskInfo As Vim25Api.TaskInfo In ReadNextTasks(taskDescReader, 1000)
                If Task.Value = taskInfo.key Then
                    DestroyCollector(taskDescReader)
                    Return taskInfo
                End If
            Next

            DestroyCollector(taskDescReader)
            Return Nothing
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Gets the task status.
    ''' </summary>
    ''' <param name="TaskIdentifier">The TaskIdentifier to inspect.</param>
    ''' <returns>the current state of the task</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetTaskStatus(ByVal TaskIdentifier As String, ByVal ObjectIdentifier As String, ByVal ObjectType As VEStructureTypes) As TaskItem
        Dim tia As New TaskItem
        ' An empty identifier returns a fresh TaskItem with nothing set, not even TaskUnknown.
        If String.IsNullOrEmpty(TaskIdentifier) Then
            Return tia
        End If

        Try
            tia.TaskIdentifier = TaskIdentifier

            'ESX is using Task as type for task  reference object.
            Dim ref As New Vim25Api.ManagedObjectReference
            ref.type = "Task"
            ref.Value = TaskIdentifier
            Dim parent As Vim25Api.ManagedObjectReference = Nothing
            ' The parent is only resolved when both an identifier and a known type are given;
            ' otherwise Nothing is passed on.
            If Not String.IsNullOrEmpty(ObjectIdentifier) AndAlso ObjectType <> VEStructureTypes.Unknown Then
                parent = GetManagedObjectByType(ObjectType, ObjectIdentifier)
            End If
            Dim taskInfo As Vim25Api.TaskInfo = GetTaskInfo(ref, parent)
            If taskInfo Is Nothing Then
                tia.State = TaskStatus.Unknown
                Return tia
            End If

            'set the entity object
            'only required for add host to cluster on snapin
            'so currently only for manage esx server use case
            If taskInfo.result IsNot Nothing Then
                ' A result that is a plain object reference reports its type and value. A storage
                ' recommendation result reports the VM it placed instead.
                If TypeOf taskInfo.result Is Vim25Api.ManagedObjectReference Then
                    Dim resultRef As Vim25Api.ManagedObjectReference = CType(taskInfo.result, Vim25Api.ManagedObjectReference)
                    tia.EntityObjectToString = resultRef.type
                    tia.EntityIdentifier = resultRef.Value
                ElseIf TypeOf taskInfo.result Is Vim25Api.ApplyStorageRecommendationResult Then
                    'in case of Migration Assistant
                    Dim result As Vim25Api.ApplyStorageRecommendationResult = CType(taskInfo.result, Vim25Api.ApplyStorageRecommendationResult)
                    tia.EntityObjectToString = result.vm.type
                    tia.EntityIdentifier = result.vm.Value
                End If
            End If

            ' The assignment converts TaskInfoState to TaskStatus by numeric value. The
            ' TaskRunning and TaskFailed checks below only match when those members have the same
            ' numbers as running and error. GetTasks maps the states by name instead.
            tia.State = taskInfo.state

            If tia.State = TaskStatus.Running Then
                ' progress is 0 when the server did not specify it, because progressSpecified is
                ' not checked here.
                tia.Progress = taskInfo.progress
            ElseIf tia.State = TaskStatus.ErrorOccurred Then
                If Not taskInfo.error Is Nothing Then
                    Dim localeError As Vim25Api.LocalizedMethodFault = taskInfo.error
                    Dim message As String = localeError.localizedMessage
                    If TypeOf localeError.fault Is Vim25Api.ManagedObjectNotFound Then
                        Dim notFoundFault As Vim25Api.ManagedObjectNotFound = CType(localeError.fault, Vim25Api.ManagedObjectNotFound)
                        ' For a missing managed object, the localized template receives the
                        ' object's type and value. The server message follows after a separator
                        ' line.
                        message = String.Format(EnvironmentSpecificStrings.GetString("ErrorEsxManagedObjectNotFound"), notFoundFault.obj.type, notFoundFault.obj.Value)
                        message += System.Environment.NewLine + "-------------------" + System.Environment.NewLine + localeError.localizedMessage
                    Else
                        message = localeError.localizedMessage
                    End If
                    tia.ErrorMessage = message
                End If
            End If

        Catch ex As Exception
            ' Every exception is reported as TaskFailed with its message instead of being thrown.
            tia.ErrorMessage = ex.Message
            tia.State = TaskStatus.ErrorOccurred
        End Try

        Return tia
    End Function

    ''' <summary>
    ''' gets a virtual machine object by a given name
    ''' </summary>
    ''' <param name="VMIdentifier">the given VirtualMachine.Identifier property</param>
    ''' <param name="AllProperties">true or false to obtain all properties</param>
    ''' <returns>the populated VirtualMachine object</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetVirtualMachineOrTemplate(ByVal VMIdentifier As String, ByVal AllProperties As Boolean) As VirtualMachine
        ' The extended path set requests all VM properties; the short set requests only those
        ' needed for the basic object.
        If AllProperties Then
            Return GetVirtualMachineOrTemplate(VMIdentifier, m_strExtendedVMPathSet)
        Else
            Return GetVirtualMachineOrTemplate(VMIdentifier, m_strShortVMPathSet)
        End If
    End Function

    ''' <summary>
    ''' gets a virtual machine object by a given name
    ''' </summary>
    ''' <param name="VMIdentifier">the given VirtualMachine.Identifier property</param>
    ''' <param name="ConfigSpec">the define properties to obtain</param>
    ''' <returns>the populated VirtualMachine object</returns>
    ''' <remarks></remarks>
    Private Overloads Function GetVirtualMachineOrTemplate(ByVal VMIdentifier As String, ByVal ConfigSpec As String()) As VirtualMachine
        If m_service Is Nothing Then
            If Not ConnectEnvironment() Then
                Return Nothing
            End If
        End If

        Dim vmkey As New Vim25Api.ManagedObjectReference

        Try
            vmkey.type = "VirtualMachine"
            vmkey.Value = VMIdentifier

            ' get the VM properties
            Dim props As Vim25Api.DynamicProperty() = GetProperties(vmkey, ConfigSpec)

            ' create the VM Object (and all the sub objects like datastore...)
            If Not props Is Nothing AndAlso props.Length > 0 Then
                Return SetVMProperties(VMIdentifier, props, ObjectTypes.All, Nothing, False)
            Else
                ' Nothing is returned both when the VM has no properties and, below, on any error,
                ' so callers cannot tell the two apart.
                Return Nothing
            End If

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' gets a virtual machine object by a given name
    ''' </summary>
    ''' <param name="VMName">the given VirtualMachine.Name property</param>
    ''' <param name="AllProperties">true or false to obtain all properties</param>
    ''' <returns>the populated VirtualMachine object</returns>
    ''' <remarks>this function is for ESX only</remarks>
    Public Overrides Function GetVirtualMachineOrTemplateByName(ByVal VMName As String, ByVal AllProperties As Boolean) As VirtualMachine
        Try
            Dim vm As VirtualMachine
            ' Only the name property is fetched for the scan. The comparison ignores case and the
            ' first match wins; that VM is then read again by its identifier.
            For Each vm In GetChilds(Nothing, ObjectTypes.All, New String() {"name"}).Values
                If String.Compare(vm.Name, VMName, True) = 0 Then
                    Return GetVirtualMachineOrTemplate(vm.Identifier, AllProperties)
                End If
            Next

            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' to obtain all folders are existing in a virtual infrastructure
    ''' </summary>
    ''' <param name="ParentIdentifier">this parameter depends on the type of representation
    ''' if we have a datacenter approach: this parameter must be a valid datacenter.identifier
    ''' if we have campus, building, room approach (DCServer): this parameter must be a valid building or room identifier</param>
    ''' <returns>a list of VEStructureItems with the folder information</returns>
    ''' <remarks>ESX Server / Virtual Center</remarks>
    Public Overrides Function GetVMFolders(ByVal ParentIdentifier As String) As SortedList(Of String, VEStructureItem)
        Dim ref As New Vim25Api.ManagedObjectReference
        Dim folder As VEStructureItem
        Dim rval As New SortedList(Of String, VEStructureItem)

        If m_service Is Nothing Then
            If Not ConnectEnvironment() Then
                Return Nothing
            End If
        End If

        ' ParentIdentifier must be a Datacenter identifier. Only the datacenter's root VM folder
        ' is added, keyed by its identifier.
        ref.type = "Datacenter"
        ref.Value = ParentIdentifier
        folder = GetFolder(CType(GetProperty(ref, "vmFolder").val, Vim25Api.ManagedObjectReference))

        rval.Add(folder.Identifier, CType(folder.Clone, VEStructureItem))

        Return rval
    End Function

    Private Function GetVMPowerStatus(ByVal Identifier As String) As PowerState
        Try
            Dim vmri As Vim25Api.VirtualMachineRuntimeInfo = CType(GetProperty(GetManagedObject(New VEStructureItem(String.Empty, Identifier, VEStructureTypes.VirtualMachine)), "runtime").val, Vim25Api.VirtualMachineRuntimeInfo)

            ' Any exception while reading the runtime returns Unkown.
            Select Case vmri.powerState
                Case Vim25Api.VirtualMachinePowerState.poweredOn
                    Return PowerState.PowerOn
                Case Vim25Api.VirtualMachinePowerState.poweredOff
                    Return PowerState.PowerOff
                Case Vim25Api.VirtualMachinePowerState.suspended
                    Return PowerState.Suspended
            End Select
        Catch ex As Exception
            Return PowerState.Unknown
        End Try
    End Function

    ''' <summary>
    ''' get the current snapshot for a given virtual machine
    ''' </summary>
    ''' <param name="vm">the vm object to obtain the informations for</param>
    ''' <returns>the current VESnapshot information object</returns>
    ''' <remarks>ESX and VC only</remarks>
    Public Function GetCurrentSnapshot(ByVal vm As VirtualMachine) As VESnapshot
        'to be certain the object betrays a connected environment check if ESXService is active
        If m_service Is Nothing Then
            If Not ConnectEnvironment() Then
                Return Nothing
            End If
        End If

        Dim rval As VESnapshot = Nothing
        Dim vmkey As New Vim25Api.ManagedObjectReference

        Try
            vmkey.type = "VirtualMachine"
            vmkey.Value = vm.Identifier

            ' get the VM properties
            Dim props As Vim25Api.DynamicProperty = GetProperty(vmkey, "snapshot")

            ' create the VM Object (and all the sub objects like datastore...)
            If Not props Is Nothing Then

                ' val is a VirtualMachineSnapshotInfo only when the VM has snapshot information;
                ' otherwise Nothing is returned.
                If TypeOf props.val Is Vim25Api.VirtualMachineSnapshotInfo Then
                    Dim vmsi = CType(props.val, Vim25Api.VirtualMachineSnapshotInfo)

                    Dim searchSnapshotRef As Vim25Api.ManagedObjectReference = vmsi.currentSnapshot

                    ' if NULL, return the haead state
                    If searchSnapshotRef Is Nothing AndAlso
                        Not vmsi.rootSnapshotList Is Nothing AndAlso
                        vmsi.rootSnapshotList.Length > 0 Then
                        'Note: The current implementation of vSphere only uses a single snapshot tree,
                        'even though they retain the entire snapshot tree to support possible future multiple-tree feature.
                        Dim lastIndex As Integer = vmsi.rootSnapshotList.Length - 1
                        ' With no current snapshot, the snapshot of the last root tree is used.
                        searchSnapshotRef = vmsi.rootSnapshotList(lastIndex).snapshot
                    End If

                    If Not searchSnapshotRef Is Nothing AndAlso Not vmsi.rootSnapshotList Is Nothing Then
                        Return SearchSnapshotTree(searchSnapshotRef, vmsi.rootSnapshotList)
                    End If
                End If
            End If

            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' search in the snapshot tree if there is a snapshot with the target reference
    ''' </summary>
    ''' <param name="searchSnapshotRef"></param>
    ''' <param name="snapshotTrees"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SearchSnapshotTree(ByVal searchSnapshotRef As Vim25Api.ManagedObjectReference, ByVal snapshotTrees As Vim25Api.VirtualMachineSnapshotTree()) As VESnapshot
        ' Depth-first search that matches on the reference Value only. The first match is
        ' returned, and Nothing when the tree has no match.
        For Each sst As Vim25Api.VirtualMachineSnapshotTree In snapshotTrees
            ' if current snapshot point to this element
            If sst.snapshot.Value = searchSnapshotRef.Value Then
                Return BuildSnapshot(sst)
            Else
                ' if we have childsnapshot(list) recursive search in there
                If Not sst.childSnapshotList Is Nothing Then
                    Dim rval As VESnapshot = SearchSnapshotTree(searchSnapshotRef, sst.childSnapshotList)
                    If Not rval Is Nothing Then Return rval
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' build a snapshot info from a vSphere SnapShotTree object
    ''' </summary>
    ''' <param name="snapshotTree"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function BuildSnapshot(ByVal snapshotTree As Vim25Api.VirtualMachineSnapshotTree) As VESnapshot
        ' Builds the whole subtree below the match, recursing into every child. VM carries only
        ' the identifier.
        Dim rval As New VESnapshot

        rval.Identifier = snapshotTree.snapshot.Value
        rval.Name = snapshotTree.name
        rval.Description = snapshotTree.description
        rval.CreationTime = snapshotTree.createTime
        If Not snapshotTree.vm Is Nothing Then
            rval.VM = New VirtualMachine
            rval.VM.Identifier = snapshotTree.vm.Value
        End If

        If Not snapshotTree.childSnapshotList Is Nothing Then
            Dim es As VESnapshot
            For Each st As Vim25Api.VirtualMachineSnapshotTree In snapshotTree.childSnapshotList
                es = BuildSnapshot(st)
                rval.ChildSnapShots.Add(es)
            Next
        End If

        Return rval
    End Function

    ''' <summary>
    ''' Reboots the guest operating system.
    ''' </summary>
    ''' <param name="VMObject">the virtual machine object to shutdown</param>
    ''' <returns>the operation result</returns>
    ''' <remarks></remarks>
    Public Overrides Function GuestSystemReboot(ByVal VMObject As VirtualMachine) As VEFunctionsResult
        ' The single-argument form always runs asynchronously.
        Return GuestSystemReboot(VMObject, True)
    End Function

    ''' <summary>
    '''  Reboots the guest operating system.
    ''' </summary>
    ''' <param name="VMObject">the virtual machine object to shutdown</param>
    ''' <param name="Asynchron">true if the request will returning immediately, otherwise if the request will wait until the job is finished.</param>
    ''' <returns>the operation result</returns>
    ''' <remarks></remarks>
    Public Overrides Function GuestSystemReboot(ByVal VMObject As VirtualMachine, ByVal Asynchron As Boolean) As VEFunctionsResult
        If m_service Is Nothing Then
            If Not ConnectEnvironment() Then
                Return VEFunctionsResult.ConnectionFailed
            End If
        End If

        'is the operation allowed
        If Not CheckEntityPermissions(My.Resources.Resources.GuestShutdownPrivilege, New vVE.VEStructureItem(VMObject.Name, VMObject.Identifier, VEStructureTypes.VirtualMachine)) Then
            Return VEFunctionsResult.PermissionFailed
        End If

        'get to know the current power and tools status
        VMObject = SetVMProperties(VMObject.Identifier, GetProperties(GetManagedObject(New VEStructureItem(VMObject.Name, VMObject.Identifier, VEStructureTypes.VirtualMachine)), m_strShortVMPathSet), ObjectTypes.VirtualMachines, Nothing, False)
        If VMObject.PowerStatus <> PowerState.PowerOn Then
            Return VEFunctionsResult.PowerStateFailed
        End If

        'is guest shutdown  available (because of missing tools?) In vSphere is implemented too
        If Not VELogicHelperClass.GuestSystemFunctionsAvailable(VMObject.ToolsStatus) Then
            Return VEFunctionsResult.VMToolsFailed
        End If

        Dim ref As New Vim25Api.ManagedObjectReference
        ref.type = "VirtualMachine"
        ref.Value = VMObject.Identifier
        If (Asynchron) Then
            ' Success is returned as soon as the request is issued; the outcome of the reboot is
            ' not reported here.
            RebootGuestAsync(ref, VMObject)
            Return VEFunctionsResult.Complete
        Else
            Try
                RebootGuest(ref)
                Return VEFunctionsResult.Complete
            Catch ex As Exception
                ' LastErrorDescription is set on VEConnector itself, not on this instance, so it
                ' holds the message of the last failing call.
                VEConnector.LastErrorDescription = ex.Message
                Return VEFunctionsResult.ErrorOccurred
            End Try
        End If
    End Function

    ''' <summary>
    ''' Sets ScreenResolution.
    ''' </summary>
    ''' <param name="VMObject">the virtual machine object to shutdown</param>
    ''' <param name="screenHeight">the height ScreenResolution to set</param>
    ''' <param name="screenWidth">the width ScreenResolution to set</param>
    ''' <returns>the operation result</returns>
    ''' <remarks></remarks>
    Public Function SetGuestScreenSize(ByVal VMObject As VirtualMachine, ByVal screenWidth As Integer, ByVal screenHeight As Integer) As VEFunctionsResult
        If m_service Is Nothing Then
            If Not ConnectEnvironment() Then
                Return VEFunctionsResult.ConnectionFailed
            End If
        End If

        'is the operation allowed
        If Not CheckEntityPermissions(My.Resources.Resources.GuestConsoleInteractPrivilege, New vVE.VEStructureItem(VMObject.Name, VMObject.Identifier, VEStructureTypes.VirtualMachine)) Then
            Return VEFunctionsResult.PermissionFailed
        End If

        'get to know the current power and tools status
        VMObject = SetVMProperties(VMObject.Identifier, GetProperties(GetManagedObject(New VEStructureItem(VMObject.Name, VMObject.Identifier, VEStructureTypes.VirtualMachine)), m_strShortVMPathSet), ObjectTypes.VirtualMachines, Nothing, False)
        If VMObject.PowerStatus <> PowerState.PowerOn Then
            Return VEFunctionsResult.PowerStateFailed
        End If

        'is guest shutdown  available (because of missing tools?) In vSphere is implemented too
        If Not VELogicHelperClass.GuestSystemFunctionsAvailable(VMObject.ToolsStatus) Then
            Return VEFunctionsResult.VMToolsFailed
        End If

        Dim vmkey As New Vim25Api.ManagedObjectReference
        vmkey.type = "VirtualMachine"
        vmkey.Value = VMObject.Identifier
        ' Exceptions from SetScreenResolution are not caught here and reach the caller.
        SetScreenResolution(vmkey, screenWidth, screenHeight)
        Return VEFunctionsResult.Complete
    End Function

    ''' <summary>
    ''' Shuts down the guest operating system.
    ''' </summary>
    ''' <param name="VMObject">the virtual machine object to shutdown</param>
    ''' <returns>the operation result</returns>
    ''' <remarks></remarks>
    Public Overrides Function GuestSystemShutdown(ByVal VMObject As VirtualMachine) As VEFunctionsResult
        ' The single-argument form always runs asynchronously.
        Return GuestSystemShutdown(VMObject, True)
    End Function

    ''' <summary>
    '''  Shuts down the guest operating system.
    ''' </summary>
    ''' <param name="VMObject">the virtual machine object to shutdown</param>
    ''' <param name="Asynchron">true if the request will returning immediately, otherwise if the request will wait until the job is finished.</param>
    ''' <returns>the operation result</returns>
    ''' <remarks></remarks>
    Public Overrides Function GuestSystemShutdown(ByVal VMObject As VirtualMachine, ByVal Asynchron As Boolean) As VEFunctionsResult
        'to be certain the object betrays a connected environment check if ESXService is active
        If m_service Is Nothing Then
            If Not ConnectEnvironment() Then
                Return VEFunctionsResult.ConnectionFailed
            End If
        End If

        'is the operation allowed
        If Not CheckEntityPermissions(My.Resources.Resources.GuestShutdownPrivilege, New vVE.VEStructureItem(VMObject.Name, VMObject.Identifier, VEStructureTypes.VirtualMachine)) Then
            Return VEFunctionsResult.PermissionFailed
        End If

        'get to know the current power and tools status
        VMObject = SetVMProperties(VMObject.Identifier, GetProperties(GetManagedObject(New VEStructureItem(VMObject.Name, VMObject.Identifier, VEStructureTypes.VirtualMachine)), m_strShortVMPathSet), ObjectTypes.VirtualMachines, Nothing, False)
        If VMObject.PowerStatus <> PowerState.PowerOn Then
            Return VEFunctionsResult.PowerStateFailed
        End If

        'is guest shutdown  available (because of missing tools?) In vSphere is implemented too
        If Not VELogicHelperClass.GuestSystemFunctionsAvailable(VMObject.ToolsStatus) Then
            Return VEFunctionsResult.VMToolsFailed
        End If

        Dim vmkey As New Vim25Api.ManagedObjectReference
        vmkey.type = "VirtualMachine"
        vmkey.Value = VMObject.Identifier
        If (Asynchron) Then
            ' Success is returned as soon as the request is issued; the outcome of the shutdown is
            ' not reported here.
            ShutdownGuestAsync(vmkey, VMObject)
            Return VEFunctionsResult.Complete
        Else
            Try
                ShutdownGuest(vmkey)
                Return VEFunctionsResult.Complete
            Catch ex As Exception
                VEConnector.LastErrorDescription = ex.Message
                Return VEFunctionsResult.ErrorOccurred
            End Try
        End If
    End Function

    ''' <summary>
    ''' Check if VM or Template exists in ESX without obtaining the complete object
    ''' </summary>
    ''' <param name="Name">Name to check</param>
    ''' <returns>true or false</returns>
    ''' <remarks></remarks>
    Public Overrides Function IsExistsVMOrTemplate(ByVal Name As String) As Boolean
        ' This method does not check the connection first, and exceptions reach the caller. Names
        ' are compared ignoring case.
        For Each vm As VirtualMachine In GetObjectChilds(Nothing, ObjectTypes.All).Values
            If String.Compare(vm.Name, Name, True) = 0 Then
                Return True
            End If
        Next

        Return False
    End Function
#End Region ' "public methods"
End Class
