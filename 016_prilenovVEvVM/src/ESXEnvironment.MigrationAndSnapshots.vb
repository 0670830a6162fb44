' Moves virtual machines, pauses and resets them, and creates, reverts and removes their snapshots
' through the Vim25 web service API. Each public operation first makes sure a service connection
' exists and usually checks a privilege. It then builds a ManagedObjectReference from the stored
' identifier. Next it either starts an asynchronous task method and returns at once, or starts the
' task and polls GetTaskInfo every second until it reports success or error. MigrateVM inspects
' the VM's disks and target storage, then either relocates directly or asks storage DRS for a
' recommendation and applies the first one. MonitoringTask and
' MonitoringTaskToRefreshVMPowerStatus follow running tasks in the background and report their
' outcome through events.
Imports prileno
Imports prileno.Strings
Imports System.Net.WebRequestMethods
Imports System.Web.Services
Imports System.ComponentModel
Imports System.Collections.Generic
Imports prileno.tools
Imports Vim25Api


Partial Public Class ESXEnvironment
    Inherits VEConnector

#Region "Methods"


    ''' <summary>
    ''' Migrate a VM.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function MigrateVM(ByVal VMObject As VirtualMachine, ByVal Target As PropertiesToCommit) As Boolean




        ' Reconnects only when no service exists yet; if that connection fails, the migration is
        ' not attempted and False is returned.
        If m_service Is Nothing AndAlso ConnectEnvironment() = False Then Return False


        ' The reference is built directly from the stored identifier without a server lookup, so
        ' the type string must match the server's managed object type name exactly.
        Dim vmmor As New Vim25Api.ManagedObjectReference
        vmmor.type = "VirtualMachine"
        vmmor.Value = VMObject.Identifier

        'Migrate the VM
        Dim hostmor As Vim25Api.ManagedObjectReference
        Dim poolmor As Vim25Api.ManagedObjectReference
        Dim datastoremor As Vim25Api.ManagedObjectReference

        ' Host and resource pool references are resolved once and later copied into the relocate
        ' spec, which also travels inside the storage placement spec.
        hostmor = GetManagedObject(Target.Host)
        poolmor = GetManagedObject(Target.ResourcePool)



        Dim relocSpec As Vim25Api.VirtualMachineRelocateSpec
        Dim datastoreClusterName As String = String.Empty
        ' datastoremor left as Nothing means "no fixed datastore", and the placement is then left
        ' to the storage recommendation; datastoresmor holds the storage pod reference and
        ' datastoreMoveNecessary selects the recommendation path.
        datastoremor = Nothing
        Dim datastorename As String = String.Empty
        Dim datastoresmor As ManagedObjectReference = Nothing
        Dim cluster As VEStructureItem = Nothing
        Dim datastoreMoveNecessary As Boolean = False
        Dim currentDatastore As String = Nothing

        ' Keyed by device key, so disks are handled in ascending key order in both the relocate
        ' spec and the pod disk locators.
        Dim tempDisks As New SortedList(Of Integer, Vim25Api.VirtualDisk)      'lists all virtual disks of the current VM

        'Get the vm's files and devices 
        Dim values As Vim25Api.DynamicProperty()
        ' Both properties are fetched in one call; the loop matches them by name, so the order in
        ' which the server returns them does not matter.
        values = Me.GetProperties(vmmor, New String() {"config.files", "config.hardware.device"})

        For Each value As Vim25Api.DynamicProperty In values
            Select Case value.name
                Case "config.files"
                    If TypeOf value.val Is Vim25Api.VirtualMachineFileInfo Then
                        Dim filetest As Vim25Api.VirtualMachineFileInfo = DirectCast(value.val, Vim25Api.VirtualMachineFileInfo)
                        ' The datastore name of the VM's configuration file is kept so it can be
                        ' compared by name with the datastores of a target cluster.
                        currentDatastore = GetDatastoreName(filetest.vmPathName)
                    End If
                Case "config.hardware.device"
                    ' Devices that are not virtual disks are skipped; only disks need a locator in
                    ' the relocate and placement specs.
                    If TypeOf value.val Is Vim25Api.VirtualDevice() Then
                        For Each device As Vim25Api.VirtualDevice In DirectCast(value.val, Vim25Api.VirtualDevice())

                            If TypeOf device Is Vim25Api.VirtualDisk Then
                                Dim disk As Vim25Api.VirtualDisk = DirectCast(device, Vim25Api.VirtualDisk)

                                ' Indexer assignment adds or replaces, so a repeated key
                                ' overwrites the earlier disk instead of throwing.
                                tempDisks(disk.key) = disk
                            End If

                        Next
                    End If
            End Select
        Next

        'Cells migration
        If Target.Datastore.MyType = VEStructureTypes.DatastoreCluster Then

            '  get the datastores from the cluster.
            datastoresmor = GetManagedObject(Target.Datastore)
            ' The cluster name is used later to form the "[name]" file names of disks whose
            ' datastore is left to the recommendation.
            datastoreClusterName = Target.Datastore.Name

            'Get the information about the source datastore and the Datastores of the Datastore cluster 

            cluster = GetDataStoresOfCluster(datastoresmor)
            ' With storage DRS enabled the VM may be placed by recommendation; with it disabled
            ' the VM is always pinned to a concrete datastore below.
            datastoreMoveNecessary = cluster.IsDRSEnabled

            ' A cluster datastore counts as the VM's own when the configuration file sits on it by
            ' name or any disk backing points to it by identifier. For example, with cluster
            ' datastores A and B, a VM whose configuration is on C but has one disk on B yields
            ' True.
            Dim isDatastoreFromCluster As Boolean = False
            If datastoreMoveNecessary Then

                For Each ds As VEStructureItem In cluster.Datastores.Values

                    'Works best with datastorenames
                    If ds.Name = currentDatastore Then
                        isDatastoreFromCluster = True


                        Exit For
                    End If
                    ' The Exit For inside this loop leaves only the disk loop; the check after it
                    ' is what stops the outer datastore loop.
                    For Each tempDisk In tempDisks.Values
                        If TypeOf tempDisk.backing Is Vim25Api.VirtualDeviceFileBackingInfo Then
                            ' Disk backings are matched by the datastore reference value against
                            ' the cluster datastore's identifier, not by name.
                            If DirectCast(tempDisk.backing, Vim25Api.VirtualDeviceFileBackingInfo).datastore.Value = ds.Identifier Then
                                isDatastoreFromCluster = True
                                Exit For
                            End If
                        End If

                    Next
                    If isDatastoreFromCluster Then
                        Exit For
                    End If

                Next

            End If

            ' The VM is pinned to the first datastore of the cluster in two cases: it already sits
            ' on one of the cluster's datastores, or storage DRS is off for the cluster. If DRS is
            ' on and the VM lives outside the cluster, datastoremor stays Nothing and the
            ' datastore choice is left to the storage recommendation below.
            If isDatastoreFromCluster = True OrElse datastoreMoveNecessary = False Then

                ' An empty cluster leaves datastoremor as Nothing, so no datastore or disk
                ' locators are added to the relocate spec.
                If cluster.Datastores.Count > 0 Then

                    '   use the first of the list'
                    Dim firstDatastore As VEStructureItem
                    ' The datastore used is the one under the first key of the cluster's
                    ' Datastores collection.
                    firstDatastore = cluster.Datastores.Item(cluster.Datastores.Keys(0))

                    datastoremor = GetManagedObject(firstDatastore)
                    datastorename = firstDatastore.Name

                End If

            End If

        Else
            ' A plain datastore target is pinned directly, but its parent is still read to find
            ' out whether it belongs to a storage pod.
            datastoremor = GetManagedObject(Target.Datastore)
            datastorename = Target.Datastore.Name
            Dim dspMoR As ManagedObjectReference = Nothing
            ' The name returned by the server replaces Target.Datastore.Name when the property is
            ' present.
            Dim properties As Vim25Api.DynamicProperty() = GetProperties(datastoremor, New String() {"name", "parent"})

            If Not properties Is Nothing Then
                For Each propertie As Vim25Api.DynamicProperty In properties
                    Select Case propertie.name
                        Case "name"
                            datastorename = DirectCast(propertie.val, String)
                        Case "parent"
                            dspMoR = DirectCast(propertie.val, ManagedObjectReference)
                    End Select
                Next

                ' Compared case-insensitively by upper-casing both sides. When the parent is a
                ' storage pod, the pod's DRS setting decides the path, so even an explicit
                ' datastore can go through the recommendation with datastoremor already set.
                If dspMoR.type.ToUpper = "StoragePod".ToUpper Then
                    datastoresmor = dspMoR
                    properties = GetProperties(datastoresmor, New String() {"name", "podStorageDrsEntry.storageDrsConfig.podConfig"})
                    If Not properties Is Nothing Then
                        For Each propertie As Vim25Api.DynamicProperty In properties
                            Select Case propertie.name
                                Case "name"
                                    datastoreClusterName = DirectCast(propertie.val, String)
                                Case "podStorageDrsEntry.storageDrsConfig.podConfig"
                                    datastoreMoveNecessary = DirectCast(propertie.val, Vim25Api.StorageDrsPodConfigInfo).enabled

                            End Select
                        Next
                    End If
                End If
            End If
        End If

        ' Host and pool are always set; datastore and disk locators are only added when a concrete
        ' datastore is known.
        relocSpec = New Vim25Api.VirtualMachineRelocateSpec()
        relocSpec.host = hostmor
        relocSpec.pool = poolmor
        If Not datastoremor Is Nothing Then

            relocSpec.datastore = datastoremor


            ' Every disk gets a locator for the same datastore, so all disks move together with
            ' the VM.
            Dim virtualMachineRelocateSpecDiskList As List(Of Vim25Api.VirtualMachineRelocateSpecDiskLocator) = New List(Of Vim25Api.VirtualMachineRelocateSpecDiskLocator)()

            For Each disk As Vim25Api.VirtualDisk In tempDisks.Values
                Dim virtualMachineRelocateSpecDisk As Vim25Api.VirtualMachineRelocateSpecDiskLocator = New Vim25Api.VirtualMachineRelocateSpecDiskLocator()

                virtualMachineRelocateSpecDisk.diskId = disk.key
                virtualMachineRelocateSpecDisk.datastore = datastoremor
                Dim pmo As New Vim25Api.VirtualDiskFlatVer2BackingInfo()
                pmo.diskMode = "persistent"
                ' The file name names only the datastore in bracket form, with no folder or file
                ' part.
                pmo.fileName = "[" + datastorename + "]"

                ' A negative HardDiskFormat attaches no backing info to the locator. A
                ' non-negative value outside the three listed formats still attaches a backing
                ' with only the disk mode and file name set.
                If (Target.HardDiskFormat >= 0) Then
                    Select Case (Target.HardDiskFormat)
                        Case VEVirtualDiskFormat.thick
                            pmo.thinProvisioned = False
                            ' Generated .NET proxy classes only serialize a value-type field when
                            ' its matching Specified flag is True. In the thin case eagerlyScrub
                            ' stays unspecified and is therefore omitted.
                            pmo.thinProvisionedSpecified = True
                            pmo.eagerlyScrub = False
                            pmo.eagerlyScrubSpecified = True
                        Case VEVirtualDiskFormat.thin
                            pmo.thinProvisioned = True
                            pmo.thinProvisionedSpecified = True
                        Case VEVirtualDiskFormat.eagerZeroedThick
                            pmo.thinProvisioned = False
                            pmo.thinProvisionedSpecified = True
                            pmo.eagerlyScrub = True
                            pmo.eagerlyScrubSpecified = True
                    End Select
                    virtualMachineRelocateSpecDisk.diskBackingInfo = pmo
                End If
                virtualMachineRelocateSpecDiskList.Add(virtualMachineRelocateSpecDisk)
            Next
            relocSpec.disk = virtualMachineRelocateSpecDiskList.ToArray()


        End If

        ' The recommendation path needs both an enabled storage DRS and a pod reference; in every
        ' other case the VM is relocated directly with relocSpec.
        If datastoreMoveNecessary AndAlso Not datastoresmor Is Nothing Then

            Dim podSelectionSpec As New StorageDrsPodSelectionSpec
            podSelectionSpec.storagePod = datastoresmor

            'Modify the disk configuration of teh VM to match the selected datastorecluster
            Dim vmPodConfig As VmPodConfigForPlacement



            Dim diskLocList As New List(Of PodDiskLocator)


            For Each disk As VirtualDisk In tempDisks.Values
                Dim newDiskLocator As New PodDiskLocator
                newDiskLocator.diskId = disk.key
                ' When a concrete datastore was chosen, the pod locator carries only the disk key.
                ' Otherwise it also carries a backing that names the datastore cluster instead of
                ' a datastore.
                If datastoremor Is Nothing Then
                    Dim pmo As New Vim25Api.VirtualDiskFlatVer2BackingInfo()
                    pmo.diskMode = "persistent"
                    pmo.fileName = "[" + datastoreClusterName + "]"

                    If (Target.HardDiskFormat >= 0) Then
                        Select Case (Target.HardDiskFormat)
                            Case VEVirtualDiskFormat.thick
                                pmo.thinProvisioned = False
                                pmo.thinProvisionedSpecified = True
                                pmo.eagerlyScrub = False
                                pmo.eagerlyScrubSpecified = True
                            Case VEVirtualDiskFormat.thin
                                pmo.thinProvisioned = True
                                pmo.thinProvisionedSpecified = True
                            Case VEVirtualDiskFormat.eagerZeroedThick
                                pmo.thinProvisioned = False
                                pmo.thinProvisionedSpecified = True
                                pmo.eagerlyScrub = True
                                pmo.eagerlyScrubSpecified = True
                        End Select
                        newDiskLocator.diskBackingInfo = pmo
                    End If
                End If

                diskLocList.Add(newDiskLocator)
            Next

            ' The initial VM placement config is only set when the VM has at least one disk.
            If diskLocList.Count > 0 Then
                vmPodConfig = New VmPodConfigForPlacement
                vmPodConfig.storagePod = datastoresmor

                vmPodConfig.disk = diskLocList.ToArray()

                podSelectionSpec.initialVmConfig = New VmPodConfigForPlacement() {vmPodConfig}
            End If



            Dim placementSpec As New StoragePlacementSpec
            placementSpec.podSelectionSpec = podSelectionSpec
            ' The relocate spec is passed along so that the host, pool and any pinned datastore
            ' are part of the placement request.
            placementSpec.type = "relocate"
            placementSpec.vm = vmmor
            placementSpec.relocateSpec = relocSpec
            placementSpec.priority = VirtualMachineMovePriority.defaultPriority
            placementSpec.prioritySpecified = True


            Dim resultOfRecommendation As StoragePlacementResult
            resultOfRecommendation = RecommendDatastores(placementSpec)

            ' Only the first recommendation is applied. When there are no recommendations and no
            ' drsFault, nothing is started and the method returns False.
            If (Not resultOfRecommendation.recommendations Is Nothing) AndAlso (resultOfRecommendation.recommendations.Length > 0) Then
                ' The recommendation is applied asynchronously, so True at the end means the task
                ' was started, not that the move finished.
                ApplyStorageDrsRecommendation_TaskAsync(New String() {resultOfRecommendation.recommendations(0).key}, VMObject)

            ElseIf (Not resultOfRecommendation.drsFault Is Nothing) Then
                ' Per VM, its fault messages are joined with "; " and inserted into a localized
                ' template, and the entries for several VMs are joined with line breaks. For
                ' example, faults "a" and "b" for a VM named "web" give one line built from the
                ' ForVM template with "web" and "a; b".
                Dim messageString As String = String.Empty

                Dim reason As String = resultOfRecommendation.drsFault.reason
                For Each faultsByVmItem As ClusterDrsFaultsFaultsByVm In resultOfRecommendation.drsFault.faultsByVm

                    Dim virtualMachineName As String = Nothing

                    Dim faultMessage As String = Nothing

                    If Not faultsByVmItem.vm Is Nothing Then
                        ' The VM name is read from the server; when it cannot be read as a string,
                        ' the template without a VM name is used.
                        Dim prop As DynamicProperty = GetProperty(faultsByVmItem.vm, "name")

                        If Not prop Is Nothing AndAlso TypeOf prop.val Is String Then
                            virtualMachineName = DirectCast(prop.val, String)

                        End If

                    End If
                    For Each methodFault As LocalizedMethodFault In faultsByVmItem.fault

                        If String.IsNullOrEmpty(faultMessage) Then
                            faultMessage = methodFault.localizedMessage
                        Else
                            faultMessage = faultMessage + "; " + methodFault.localizedMessage
                        End If
                    Next

                    If String.IsNullOrEmpty(virtualMachineName) Then
                        faultMessage = String.Format(EnvironmentSpecificStrings.GetString("ErrorGettingStorageRecommendation"), faultMessage)
                    Else
                        faultMessage = String.Format(EnvironmentSpecificStrings.GetString("ErrorGettingStorageRecommendationForVM"), virtualMachineName, faultMessage)
                    End If

                    If String.IsNullOrEmpty(messageString) Then
                        messageString = faultMessage
                    Else
                        messageString = messageString + System.Environment.NewLine & faultMessage
                    End If

                Next
                ' The collected fault text is raised as an exception instead of being returned as
                ' False.
                Throw New EsxStorageRecommendationFailedException(messageString)
            Else
                Return False
            End If
        Else
            ' Direct relocation is started asynchronously with default priority and VMObject
            ' passed along.
            RelocateVM_TaskAsync(vmmor, relocSpec, VirtualMachineMovePriority.defaultPriority, False, VMObject)
        End If

        ' True only means that a relocation or recommendation task was started.
        Return True

    End Function

	''' <summary>
	''' This asynchronus Thread waits until the current task is completed
	''' </summary>
	''' <remarks>The Queue m_lstTasks with all current Tasks is needed.</remarks>
    Private Sub MonitoringTask(ByVal TaskItem As TaskEntry)
        ' A Nothing entry is allowed; the call then only makes sure the background worker is
        ' running.
        If Not TaskItem Is Nothing Then
            'store the current task in the list
            If (m_lstTasks Is Nothing) Then
                ' The task list is created lazily on first use and is shared with whatever the
                ' background worker processes.
                m_lstTasks = New List(Of TaskEntry)
            End If

            m_lstTasks.Add(TaskItem)
        End If

        'Start BackGroundWorker 
        If m_bgwMonitoringTask Is Nothing Then
            ' A single worker instance is created once and reused for every later call.
            m_bgwMonitoringTask = New BackgroundWorker
        End If
        With m_bgwMonitoringTask
            .WorkerReportsProgress = True
            .WorkerSupportsCancellation = True


            ' A worker that is already running is not restarted, so a newly added entry only waits
            ' in m_lstTasks.
            If (.IsBusy <> True) Then
                ' Start the asynchronous operation.
                Dim uiCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentUICulture
                .RunWorkerAsync(uiCulture)
            End If
        End With

    End Sub

    ''' <summary>
    ''' This asynchronus Thread that tries to refresh the VM power status.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MonitoringTaskToRefreshVMPowerStatus(ByVal Task As Vim25Api.ManagedObjectReference, ByVal VM As VirtualMachine)

        Dim currentTaskInfo As Vim25Api.TaskInfo
        Try
            ' Polling continues until the task ends or the environment is disposed.
            While Not m_disposedValue
                ' Each poll reads the task state again, passing the VM's managed object.
                currentTaskInfo = GetTaskInfo(Task, GetManagedObjectByType(VEStructureTypes.VirtualMachine, VM.Identifier))
                'Abort criteria

                If currentTaskInfo Is Nothing OrElse
                    currentTaskInfo.state = Vim25Api.TaskInfoState.error Then

                    Dim vmName As String = String.Empty

                    ' Task descriptions are loaded lazily, the first time an error has to be
                    ' reported.
                    If m_lstTaskDescs Is Nothing Then
                        GetTaskDescriptions()
                    End If
                    ' The value stored under the task's descriptionId is reported as the name;
                    ' with no task info the name stays empty.
                    If Not currentTaskInfo Is Nothing AndAlso m_lstTaskDescs.ContainsKey(currentTaskInfo.descriptionId) Then
                        vmName = m_lstTaskDescs(currentTaskInfo.descriptionId)
                    End If
                    ' When the task info could not be read, the error message is empty.
                    EventTaskErrorOccurred(vmName, If(currentTaskInfo Is Nothing, String.Empty, currentTaskInfo.[error].localizedMessage), VM.Identifier, Nothing, ConnectedAddress)
                    Exit While
                End If

                If currentTaskInfo.state = Vim25Api.TaskInfoState.success Then
                    ' On success the VM is read again, and a clone of it is passed to the power
                    ' status event.
                    Dim refreshedVM As VirtualMachine = RefreshVM(VM.Identifier, VM.AllProperties)
                    If Not refreshedVM Is Nothing Then
                        EventRefreshVMPowerStatus(DirectCast(refreshedVM.Clone(), VirtualMachine))
                    End If
                    Exit While
                End If

                ' Polls every 500 ms, twice as often as the synchronous operations below.
                System.Threading.Thread.Sleep(500)
            End While
        Catch ex As Exception
            ' Any exception during polling ends monitoring and is reported as a task error with an
            ' empty name.
            EventTaskErrorOccurred(String.Empty, ex.Message, VM.Identifier, Nothing, ConnectedAddress)
        End Try


    End Sub

    ''' <summary>
    ''' Pause a VM (Suspend VM_Task)
    ''' </summary>
    ''' <param name="VMObject">The VM that will be paused</param>
    ''' <remarks></remarks>

    Public Overloads Overrides Function PauseVM(ByVal VMObject As VirtualMachine) As VEFunctionsResult
        ' Without an explicit flag, pausing runs asynchronously.
        Return PauseVM(VMObject, True)
    End Function

    ''' <summary>
    ''' Pause a VM (Suspend VM_Task)
    ''' </summary>
    ''' <param name="VMObject">The VM that will be paused</param>
    ''' <param name="Asynchron"></param>
    ''' <remarks></remarks>

    Public Overloads Overrides Function PauseVM(ByVal VMObject As VirtualMachine, ByVal Asynchron As Boolean) As VEFunctionsResult
        If m_service Is Nothing AndAlso ConnectEnvironment() = False Then Return VEFunctionsResult.ConnectionFailed

        'Check the permission for this function
        If Not CheckEntityPermissions(My.Resources.PauseVMPrivilege, New VEStructureItem(VMObject.Name, VMObject.Identifier, VEStructureTypes.VirtualMachine)) Then
            Return VEFunctionsResult.PermissionFailed
        End If

        'First check if the VM is on so it can be suspend-pause
        If GetVMPowerStatus(VMObject.Identifier) <> PowerState.PowerOn Then
            Return VEFunctionsResult.PowerStateFailed
        End If

        Dim vmmor As New Vim25Api.ManagedObjectReference
        vmmor.type = "VirtualMachine"
        vmmor.Value = VMObject.Identifier


        ' In asynchronous mode Complete only means the suspend task was started.
        If Asynchron Then
            SuspendVM_TaskAsync(vmmor, VMObject)
            Return VEFunctionsResult.Complete
        End If


        Dim blnStop As Boolean
        Dim currentTaskInfo As TaskInfo
        Dim mor As Vim25Api.ManagedObjectReference
        mor = SuspendVM_Task(vmmor)


        ' The loop ends only through one of the Return statements; queued or running states sleep
        ' one second and poll again.
        Do While blnStop = False
            'Get Information of the current Task
            currentTaskInfo = GetTaskInfo(mor, Nothing)

            Select Case currentTaskInfo.state
                Case Vim25Api.TaskInfoState.error
                    If Not currentTaskInfo.[error].localizedMessage Is Nothing AndAlso
                    currentTaskInfo.[error].localizedMessage.Length > 0 Then
                        ' LastErrorDescription is only updated for a non-empty message, so an
                        ' earlier description can remain after an error without text.
                        LastErrorDescription = currentTaskInfo.[error].localizedMessage
                    End If
                    Return VEFunctionsResult.ErrorOccurred
                Case Vim25Api.TaskInfoState.success
                    Return VEFunctionsResult.Complete
            End Select
            System.Threading.Thread.Sleep(1000)
        Loop

    End Function

    ''' <summary>
    ''' Refresh VM properties
    ''' </summary>
    ''' <param name="VMIdentifier"></param>
    ''' <param name="AllProperties"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function RefreshVM(ByVal VMIdentifier As String, ByVal AllProperties As Boolean) As VirtualMachine

        ' AllProperties is passed through, so the refreshed VM carries the same property set as
        ' the one it replaces.
        Return GetVirtualMachineOrTemplate(VMIdentifier, AllProperties)

    End Function

    ''' <summary>
    ''' Reset a VM (ResetVM_Task)
    ''' </summary>
    ''' <param name="VMObject">The VM that will be reset</param>
    ''' <remarks></remarks>


    Public Overloads Overrides Function ResetVM(ByVal VMObject As VirtualMachine) As VEFunctionsResult
        ' Without an explicit flag, the reset runs asynchronously.
        Return ResetVM(VMObject, True)

    End Function

    ''' <summary>
    ''' Reset a VM (ResetVM_Task)
    ''' </summary>
    ''' <param name="VMObject">The VM that will be reset</param>
    ''' <param name="Asynchron"></param>
    ''' <remarks></remarks>

    Public Overloads Overrides Function ResetVM(ByVal VMObject As VirtualMachine, ByVal Asynchron As Boolean) As VEFunctionsResult


        If m_service Is Nothing AndAlso ConnectEnvironment() = False Then Return VEFunctionsResult.ConnectionFailed

        'Check the permission for this function
        If Not CheckEntityPermissions(My.Resources.ResetVMPrivilege, New VEStructureItem(VMObject.Name, VMObject.Identifier, VEStructureTypes.VirtualMachine)) Then
            Return VEFunctionsResult.PermissionFailed
        End If

        ' Powered-off and suspended VMs are rejected; every other power state, including unknown
        ' ones, goes on to the reset.
        Select Case GetVMPowerStatus(VMObject.Identifier)
            Case PowerState.PowerOff, PowerState.SUSPENDED
                Return VEFunctionsResult.PowerStateFailed
            Case Else

                ' do nothing
        End Select


        Dim vmmor As New Vim25Api.ManagedObjectReference
        vmmor.type = "VirtualMachine"
        vmmor.Value = VMObject.Identifier


        ' In asynchronous mode Complete only means the reset task was started.
        If Asynchron Then
            ResetVM_TaskAsync(vmmor, VMObject)
            Return VEFunctionsResult.Complete
        End If


        Dim blnStop As Boolean
        Dim currentTaskInfo As TaskInfo
        Dim mor As Vim25Api.ManagedObjectReference
        mor = ResetVM_Task(vmmor)

        ' Same polling rule as in PauseVM: one-second sleeps until the task reports success or
        ' error.
        Do While blnStop = False
            'Get Information of the current Task
            currentTaskInfo = GetTaskInfo(mor, Nothing)

            Select Case currentTaskInfo.state
                Case Vim25Api.TaskInfoState.error
                    If Not currentTaskInfo.[error].localizedMessage Is Nothing AndAlso
                    currentTaskInfo.[error].localizedMessage.Length > 0 Then
                        LastErrorDescription = currentTaskInfo.[error].localizedMessage
                    End If
                    Return VEFunctionsResult.ErrorOccurred
                Case Vim25Api.TaskInfoState.success
                    Return VEFunctionsResult.Complete
            End Select
            System.Threading.Thread.Sleep(1000)
        Loop

    End Function

    ''' <summary>
    ''' Creates a snapshot of a virtual machine
    ''' </summary>
    ''' <param name="VMObject"></param>
    ''' <param name="snapShotName"></param>
    ''' <param name="snapshotDescription"></param>
    ''' <param name="includeMemoryDump"></param>
    ''' <param name="quiesce"></param>
    ''' <returns>Status of execution</returns>
    ''' <remarks></remarks>
    Public Overloads Function CreateSnapshotOfVM(ByVal VMObject As VirtualMachine, ByVal snapShotName As String, ByVal snapshotDescription As String, ByVal includeMemoryDump As Boolean, ByVal quiesce As Boolean, ByVal Asynchron As Boolean) As VEFunctionsResult
        ' Unlike the power operations, snapshot creation does not check the VM's power state.
        If m_service Is Nothing AndAlso ConnectEnvironment() = False Then Return VEFunctionsResult.ConnectionFailed

        'Check the permission for this function
        If Not CheckEntityPermissions(My.Resources.CreateVMSnapshotPrivilege, New VEStructureItem(VMObject.Name, VMObject.Identifier, VEStructureTypes.VirtualMachine)) Then
            Return VEFunctionsResult.PermissionFailed
        End If


        Dim vmmor As New Vim25Api.ManagedObjectReference
        vmmor.type = "VirtualMachine"
        vmmor.Value = VMObject.Identifier


        If Asynchron Then
            ' Name, description, memory and quiesce options are passed on unchanged; Complete here
            ' only means the task was started.
            CreateSnapshot_TaskAsync(vmmor, snapShotName, snapshotDescription, includeMemoryDump, quiesce, VMObject)
            Return VEFunctionsResult.Complete
        End If


        Dim blnStop As Boolean
        Dim currentTaskInfo As TaskInfo
        Dim mor As Vim25Api.ManagedObjectReference
        ' The synchronous path starts the same snapshot task and then waits for its final state.
        mor = CreateSnapshot_Task(vmmor, snapShotName, snapshotDescription, includeMemoryDump, quiesce)

        Do While blnStop = False
            'Get Information of the current Task
            currentTaskInfo = GetTaskInfo(mor, Nothing)

            Select Case currentTaskInfo.state
                Case Vim25Api.TaskInfoState.error
                    If Not currentTaskInfo.[error].localizedMessage Is Nothing AndAlso
                    currentTaskInfo.[error].localizedMessage.Length > 0 Then
                        LastErrorDescription = currentTaskInfo.[error].localizedMessage
                    End If
                    Return VEFunctionsResult.ErrorOccurred
                Case Vim25Api.TaskInfoState.success
                    Return VEFunctionsResult.Complete
            End Select
            System.Threading.Thread.Sleep(1000)
        Loop
    End Function

    ''' <summary>
    ''' Revert to a snapshot of a virtual machine
    ''' </summary>
    ''' <param name="snapshot">The snapshot to revert to</param>
    ''' <param name="host">The host to use</param>
    ''' <param name="suppressPowerOn">If true, suppress powering on the VM</param>
    ''' <param name="Asynchron">If true works asynconious</param>
    ''' <returns>Status of execution</returns>
    ''' <remarks></remarks>
    Public Function RevertToSnapshotOfVM(ByVal snapshot As VESnapshot, ByVal host As VEHost, ByVal suppressPowerOn As Boolean, ByVal Asynchron As Boolean) As VEFunctionsResult

        ' The permission check below needs the VM reference, which is only built when the snapshot
        ' knows its VM.
        If m_service Is Nothing AndAlso ConnectEnvironment() = False Then Return VEFunctionsResult.ConnectionFailed

        'Check the permission for this function


        Dim vmmor As ManagedObjectReference = Nothing

        ' Without a VM identifier no VM reference is built, so the permission check is not made.
        If Not snapshot.VM Is Nothing AndAlso
            Not String.IsNullOrEmpty(snapshot.VM.Identifier) Then

            vmmor = New ManagedObjectReference
            vmmor.type = "VirtualMachine"
            vmmor.Value = snapshot.VM.Identifier
        End If

        If Not vmmor Is Nothing AndAlso
            Not CheckTheEntityPermissions(My.Resources.RefertToVMSnapshotPrivilege, vmmor) Then

            Return VEFunctionsResult.PermissionFailed
        End If

        ' The snapshot is addressed by its own identifier, not through the VM.
        Dim ssmor As New ManagedObjectReference
        ssmor.type = "VirtualMachineSnapshot"
        ssmor.Value = snapshot.Identifier

        Dim hostmor As ManagedObjectReference = Nothing

        ' hostmor stays Nothing when no host or host identifier is given, and is passed on as
        ' Nothing.
        If Not host Is Nothing AndAlso
            Not String.IsNullOrEmpty(host.HostIdentifier) Then
            hostmor = New ManagedObjectReference
            hostmor.type = "HostSystem"
            hostmor.Value = host.HostIdentifier
        End If

        If Asynchron Then
            ' In asynchronous mode Complete only means the revert task was started.
            RevertToSnapshot_TaskAsync(ssmor, hostmor, suppressPowerOn, True, snapshot)
            Return VEFunctionsResult.Complete
        End If

        Dim blnStop As Boolean
        Dim currentTaskInfo As TaskInfo
        Dim mor As Vim25Api.ManagedObjectReference
        mor = RevertToSnapshot_Task(ssmor, hostmor, suppressPowerOn, True)

        ' Polls once a second until the revert task reports success or error.
        Do While blnStop = False
            'Get Information of the current Task
            currentTaskInfo = GetTaskInfo(mor, Nothing)

            Select Case currentTaskInfo.state
                Case Vim25Api.TaskInfoState.error
                    If Not currentTaskInfo.[error].localizedMessage Is Nothing AndAlso
                                        currentTaskInfo.[error].localizedMessage.Length > 0 Then
                        LastErrorDescription = currentTaskInfo.[error].localizedMessage
                    End If
                    Return VEFunctionsResult.ErrorOccurred
                Case Vim25Api.TaskInfoState.success
                    Return VEFunctionsResult.Complete
            End Select
            System.Threading.Thread.Sleep(1000)
        Loop
    End Function
    ''' <summary>
    ''' Remove a snapshot of a virtual machine
    ''' </summary>
    ''' <param name="snapshot">The snapshot to remove</param>
    ''' <param name="removeChildSnapshots">If set to true then remove all child snapshots as well</param>
    ''' <returns>Status of execution</returns>
    ''' <remarks></remarks>
    Public Function RemoveSnapshotOfVM(ByVal snapshot As VESnapshot, ByVal removeChildSnapshots As Boolean, ByVal consolidate As Boolean, ByVal Asynchron As Boolean) As VEFunctionsResult

        ' As with revert, permission is only checked when the snapshot carries a VM identifier.
        If m_service Is Nothing AndAlso ConnectEnvironment() = False Then Return VEFunctionsResult.ConnectionFailed

        'Check the permission for this function


        Dim vmmor As ManagedObjectReference = Nothing

        If Not snapshot.VM Is Nothing AndAlso
            Not String.IsNullOrEmpty(snapshot.VM.Identifier) Then

            vmmor = New ManagedObjectReference
            vmmor.type = "VirtualMachine"
            vmmor.Value = snapshot.VM.Identifier
        End If

        If Not vmmor Is Nothing AndAlso
            Not CheckTheEntityPermissions(My.Resources.RemoveVMSnapshotPrivilege, vmmor) Then

            Return VEFunctionsResult.PermissionFailed
        End If

        ' The snapshot is addressed by its own identifier; removeChildSnapshots and consolidate
        ' are passed on to the task unchanged.
        Dim ssmor As New ManagedObjectReference
        ssmor.type = "VirtualMachineSnapshot"
        ssmor.Value = snapshot.Identifier

        If Asynchron Then
            ' In asynchronous mode Complete only means the remove task was started.
            RemoveSnapshot_TaskAsync(ssmor, removeChildSnapshots, consolidate, True, snapshot)
            Return VEFunctionsResult.Complete
        End If

        Dim blnStop As Boolean
        Dim currentTaskInfo As TaskInfo
        Dim mor As ManagedObjectReference
        mor = RemoveSnapshot_Task(ssmor, removeChildSnapshots, consolidate, True)

        ' Polls once a second until the remove task reports success or error.
        Do While blnStop = False
            'Get Information of the current Task
            currentTaskInfo = GetTaskInfo(mor, Nothing)

            Select Case currentTaskInfo.state
                Case Vim25Api.TaskInfoState.error
                    If Not currentTaskInfo.[error].localizedMessage Is Nothing AndAlso
                                       currentTaskInfo.[error].localizedMessage.Length > 0 Then
                        LastErrorDescription = currentTaskInfo.[error].localizedMessage
                    End If
                    Return VEFunctionsResult.ErrorOccurred
                Case Vim25Api.TaskInfoState.success
                    Return VEFunctionsResult.Complete
            End Select
            System.Threading.Thread.Sleep(1000)
        Loop
    End Function

#End Region 'Methods

End Class
