#Region "Namespaces"

Imports System.IO
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.XPath
Imports vmware.vim
Imports System.ComponentModel
Imports prileno.vVE.vVM.Plugin
Imports System.Drawing.Imaging
#End Region 'Namespaces


''' <summary>
''' Class with properties and methods to connect to a VMware
''' ESX Server and to call its web service.
''' </summary>
''' <remarks></remarks>

Partial Public Class ESXEnvironment
    Inherits VEConnector

    ''' <summary>
    ''' The collector reference returned here is needed by ResetCollector and
    ''' ReadPreviousEvents. filter decides which events it will ever return.
    ''' </summary>
    Private Function CreateCollectorForEvents(ByVal eventManagerRef As Vim25Api.ManagedObjectReference, _
                                              ByVal filter As Vim25Api.EventFilterSpec) _
                                              As Vim25Api.ManagedObjectReference
        Try
            Return m_service.CreateCollectorForEvents(eventManagerRef, filter)
        Catch ex As SoapException
            ' Every wrapper in this class follows the same rule. On a SoapException the call
            ' is repeated exactly once, and only when IsServiceReconnected returns True.
            ' Otherwise Throw rethrows the original exception with its stack trace intact. The
            ' repeated call has no handler of its own, so a second failure goes straight to
            ' the caller.
            If Me.IsServiceReconnected(ex) Then
                Return m_service.CreateCollectorForEvents(eventManagerRef, filter)
            Else
                Throw
            End If
        End Try
    End Function

    ''' <summary>
    ''' The collector is a server-side object addressed by historyCollectorRef. Resetting it
    ''' changes where the next read starts, so this call must come before the reads it is meant
    ''' to affect.
    ''' </summary>
    Private Sub ResetCollector(ByVal historyCollectorRef As Vim25Api.ManagedObjectReference)
        Try
            m_service.ResetCollector(historyCollectorRef)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                m_service.ResetCollector(historyCollectorRef)
            Else
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The server's array is returned as received; an empty reply (Nothing) gives an empty array.
    ''' </summary>
    Private Function ReadPreviousEvents(ByVal eventHistoryCollectorRef As Vim25Api.ManagedObjectReference, _
                                        ByVal maxCount As Integer) As Vim25Api.Event()
        Dim results() As Vim25Api.Event = Nothing
        Try
            results = m_service.ReadPreviousEvents(eventHistoryCollectorRef, maxCount)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                results = m_service.ReadPreviousEvents(eventHistoryCollectorRef, maxCount)
            Else
                Throw
            End If
        End Try
        Return If(results, New Vim25Api.Event() {})
    End Function

    ''' <summary>
    ''' Removes a task or event collector from the server once it has been read, so the
    ''' session's collectors are not used up.
    ''' </summary>
    Private Sub DestroyCollector(ByVal historyCollectorRef As Vim25Api.ManagedObjectReference)
        Try
            m_service.DestroyCollector(historyCollectorRef)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                m_service.DestroyCollector(historyCollectorRef)
            Else
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The returned collector reference is what ReadNextTasks reads from.
    ''' </summary>
    Private Function CreateCollectorForTasks(ByVal taskManagerRef As Vim25Api.ManagedObjectReference, _
                                             ByVal filter As Vim25Api.TaskFilterSpec) _
                                             As Vim25Api.ManagedObjectReference
        Try
            Return m_service.CreateCollectorForTasks(taskManagerRef, filter)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                Return m_service.CreateCollectorForTasks(taskManagerRef, filter)
            Else
                Throw
            End If
        End Try
    End Function

    ''' <summary>
    ''' As with events, an empty reply (Nothing) gives an empty array.
    ''' </summary>
    Private Function ReadNextTasks(ByVal taskHistoryCollectorRef As Vim25Api.ManagedObjectReference, _
                                   ByVal maxCount As Integer) As Vim25Api.TaskInfo()
        Dim results() As Vim25Api.TaskInfo = Nothing
        Try
            results = m_service.ReadNextTasks(taskHistoryCollectorRef, maxCount)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                results = m_service.ReadNextTasks(taskHistoryCollectorRef, maxCount)
            Else
                Throw
            End If
        End Try
        Return If(results, New Vim25Api.TaskInfo() {})
    End Function

    Private Sub RebootGuest(ByVal vmRef As Vim25Api.ManagedObjectReference)
        Try
            m_service.RebootGuest(vmRef)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                m_service.RebootGuest(vmRef)
            Else
                Throw
            End If
        End Try
    End Sub

    Private Sub RebootGuestAsync(ByVal vmRef As Vim25Api.ManagedObjectReference, ByVal userState As Object)
        Try
            ' Only an exception raised while starting the request is caught here. Failures of
            ' the running request arrive later in e.Error of the matching Completed event,
            ' which this wrapper never sees.
            m_service.RebootGuestAsync(vmRef, userState)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                m_service.RebootGuestAsync(vmRef, userState)
            Else
                Throw
            End If
        End Try
    End Sub

    Private Sub ShutdownGuest(ByVal vmRef As Vim25Api.ManagedObjectReference)
        Try
            m_service.ShutdownGuest(vmRef)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                m_service.ShutdownGuest(vmRef)
            Else
                Throw
            End If
        End Try
    End Sub

    Private Sub ShutdownGuestAsync(ByVal vmRef As Vim25Api.ManagedObjectReference, ByVal userState As Object)
        Try
            m_service.ShutdownGuestAsync(vmRef, userState)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                m_service.ShutdownGuestAsync(vmRef, userState)
            Else
                Throw
            End If
        End Try
    End Sub

    '      <summary('Sets the screen size for the guest OS.   The guest OS support 
    '                different set of screen resolutions.).'>
    Private Sub SetScreenResolution(ByVal vmRef As Vim25Api.ManagedObjectReference, ByVal width As Integer, ByVal height As Integer)
        Try
            m_service.SetScreenResolution(vmRef, width, height)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                m_service.SetScreenResolution(vmRef, width, height)
            Else
                Throw
            End If
        End Try
    End Sub

    '      <summary('Moves a virtual machine's execution point from
    '                one host to another'>
    Private Sub RelocateVM_TaskAsync(ByVal vmRef As Vim25Api.ManagedObjectReference,
                                ByVal relocateSpec As Vim25Api.VirtualMachineRelocateSpec,
                                ByVal priority As Vim25Api.VirtualMachineMovePriority,
                                ByVal prioritySpecified As Boolean,
                                ByVal userState As Object)
        Try
            ' priority reaches the server only when prioritySpecified is True. With False the
            ' SOAP serializer omits the element whatever priority holds, and the server
            ' chooses.
            m_service.RelocateVM_TaskAsync(vmRef, relocateSpec, priority, prioritySpecified, userState)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                m_service.RelocateVM_TaskAsync(vmRef, relocateSpec, priority, prioritySpecified, userState)
            Else
                Throw
            End If
        End Try
    End Sub

    '      <summary('Suspends a virtual machine (VM). If the VM is a template, this method has no effect.  If the
    '                VM is already powered off or suspended, the task fails.')>
    Private Function SuspendVM_Task(ByVal vmRef As Vim25Api.ManagedObjectReference) As Vim25Api.ManagedObjectReference
        Dim mor As Vim25Api.ManagedObjectReference = Nothing
        Try
            ' The returned reference names a server-side task that may still be queued or
            ' running. The VM is not necessarily suspended when this returns.
            mor = m_service.SuspendVM_Task(vmRef)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                mor = m_service.SuspendVM_Task(vmRef)
            Else
                Throw
            End If
        End Try
        Return mor
    End Function

    ''' <summary>
    ''' The task reference is delivered through the Completed event rather than returned, so
    ''' userState is the only way to match the result to this request.
    ''' </summary>
    Private Sub SuspendVM_TaskAsync(ByVal vmRef As Vim25Api.ManagedObjectReference, ByVal userState As Object)
        Try
            m_service.SuspendVM_TaskAsync(vmRef, userState)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                m_service.SuspendVM_TaskAsync(vmRef, userState)
            Else
                Throw
            End If
        End Try
    End Sub

    '      <summary('Reset (power off and on) a virtual machine.')>
    Private Function ResetVM_Task(ByVal vmRef As Vim25Api.ManagedObjectReference) As Vim25Api.ManagedObjectReference
        Dim mor As Vim25Api.ManagedObjectReference = Nothing
        Try
            mor = m_service.ResetVM_Task(vmRef)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                mor = m_service.ResetVM_Task(vmRef)
            Else
                Throw
            End If
        End Try
        Return mor
    End Function

    Private Sub ResetVM_TaskAsync(ByVal vmRef As Vim25Api.ManagedObjectReference, ByVal userState As Object)
        Try
            m_service.ResetVM_TaskAsync(vmRef, userState)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                m_service.ResetVM_TaskAsync(vmRef, userState)
            Else
                Throw
            End If
        End Try
    End Sub

    '      <summary(''Puts a powered-off virtual machine or a suspended virtual machine 
    '                into the powered-on state.  If the virtual machine is a template, this 
    '                method has no effect.  If the virtual machine is already powered on, the 
    '                task fails.'>
    Private Sub PowerOnVM_TaskAsync(ByVal vmRef As Vim25Api.ManagedObjectReference, ByVal hostRef As Vim25Api.ManagedObjectReference, ByVal userState As Object)
        ' This starts the same power-on as PowerOnVM_Task. The task reference comes back only
        ' through the Completed event, together with userState.
        Try
            m_service.PowerOnVM_TaskAsync(vmRef, hostRef, userState)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                m_service.PowerOnVM_TaskAsync(vmRef, hostRef, userState)
            Else
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' hostRef is passed through unchanged, and the server decides where the VM powers on.
    ''' </summary>
    Private Function PowerOnVM_Task(ByVal vmRef As Vim25Api.ManagedObjectReference, ByVal hostRef As Vim25Api.ManagedObjectReference) As Vim25Api.ManagedObjectReference
        Dim mor As Vim25Api.ManagedObjectReference = Nothing
        Try
            mor = m_service.PowerOnVM_Task(vmRef, hostRef)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                mor = m_service.PowerOnVM_Task(vmRef, hostRef)
            Else
                Throw
            End If
        End Try
        Return mor
    End Function

    '      <summary('Powers off a virtual machine. If the virtual machine is already powered off,
    '                the task fails.  If the virtual machine is a template, the task fails.')>
    Private Function PowerOffVM_Task(ByVal vmRef As Vim25Api.ManagedObjectReference) As Vim25Api.ManagedObjectReference
        Dim mor As Vim25Api.ManagedObjectReference = Nothing
        Try
            mor = m_service.PowerOffVM_Task(vmRef)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                mor = m_service.PowerOffVM_Task(vmRef)
            Else
                Throw
            End If
        End Try
        Return mor
    End Function

    Private Sub PowerOffVM_TaskAsync(ByVal vmRef As Vim25Api.ManagedObjectReference, ByVal userState As Object)
        Try
            m_service.PowerOffVM_TaskAsync(vmRef, userState)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                m_service.PowerOffVM_TaskAsync(vmRef, userState)
            Else
                Throw
            End If
        End Try
    End Sub

    '      <summary('Provides the ability to recommend datastore(s) based on SDRS  or non-SDRS 
    '                environment. Requires and returns a StoragePlacementSpec'>
    '         <param name='storageSpec'>All the parameters like vm, host, disk, datastore, folder, etc. are provided
    '                                disk parameters (like addDisk, consolidate Disk, relocateDisk) 
    '                                are supported for DS only for non-sDRS environments'</param>
    '         <returns>returns a StoragePlacementResult with recommendations sorted on the prefered first basis</returns>
    Private Function RecommendDatastores(ByVal storageSpec As Vim25Api.StoragePlacementSpec) As Vim25Api.StoragePlacementResult
        Dim result As Vim25Api.StoragePlacementResult = Nothing
        Try
            ' The storage resource manager comes from m_sic, so the service content must be
            ' loaded before this runs. The retry reads m_sic again, so a reference replaced
            ' while reconnecting is the one used.
            result = m_service.RecommendDatastores(m_sic.storageResourceManager, storageSpec)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                result = m_service.RecommendDatastores(m_sic.storageResourceManager, storageSpec)
            Else
                Throw
            End If
        End Try
        Return result
    End Function

    '      <summary('When applied on the placement recommendation generated by SDRS, 
    '                this API allows for selective filtering of recommendations
    '                Selected recommendations can be marked as DO_NOT_APPLY and the other recommendation
    '                will be applied. The ability to get the recommendation from RecommendDatastores API 
    '                sorted is provided to ensure that we can disable all the lower priority recommendation 
    '                by providing a single key. The single key must be specified as the boundary of selection.
    '                Returns a TASK'>
    '         <param name='keys'>Key of the Recommendation that represents the backend action plan</param>
    '         <returns>Returns task</returns>
    Private Function ApplyStorageDrsRecommendation_Task(ByVal keys() As String) As Vim25Api.ManagedObjectReference
        Dim mor As Vim25Api.ManagedObjectReference = Nothing
        Try
            ' Like RecommendDatastores, this depends on m_sic being loaded. keys is passed
            ' through unchanged, so the boundary key described above must come from the sorted
            ' recommendation list.
            mor = m_service.ApplyStorageDrsRecommendation_Task(m_sic.storageResourceManager, keys)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                mor = m_service.ApplyStorageDrsRecommendation_Task(m_sic.storageResourceManager, keys)
            Else
                Throw
            End If
        End Try
        Return mor
    End Function

    Private Sub ApplyStorageDrsRecommendation_TaskAsync(ByVal keys() As String, ByVal userState As Object)
        Try
            m_service.ApplyStorageDrsRecommendation_TaskAsync(m_sic.storageResourceManager, keys, userState)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                m_service.ApplyStorageDrsRecommendation_TaskAsync(m_sic.storageResourceManager, keys, userState)
            Else
                Throw
            End If
        End Try
    End Sub

    '      <summary('Creates a snapshot of a virtual machine. 
    '                The virtual machine briefly stoops running as the snapshot is being taken.
    '                The amount of time the virtual machine is unavailable depends on a number 
    '                of conditions, such as whether or not the virtual machine is powered on, 
    '                or whether you select the includeMemory option. Consequence- 
    '                Downtime. Sufficient disk space. Quiescing a virtual machine is slow. '>
    '         <param name='snapshotName'>Name of the current snapshot.</param>
    '      <param name='includeMemoryDump'>A flag to specify whether or not the virtual
    '                                machine's memory should be included in the 
    '                                snapshot.  The memory state of the virtual machine 
    '                                is included in the snapshot if <i>true</i>
    '                                Memory snapshots consume time and resources, and 
    '                                thus take longer to create.  Synchronous snapshots 
    '                                disallow the specification of a memory snapshot.
    '                                Requires snapshot support.</param>
    '      <param name='quiesce'>A flag specifying whether or not the file
    '                                system should be quiesced.  Default value: false.
    '                                1. A quiesced snapshot is a snapshot of a Windows 
    '                                virtual machine that has been quiesced through 
    '                                Windows Volume Shadow Services (VSS).
    '                                2. Quiescing requires a guest operation processing
    '                                system.</param>
    Private Function CreateSnapshot_Task(ByVal vmRef As Vim25Api.ManagedObjectReference, _
                                         ByVal snapshotName As String, _
                                         ByVal snapshotDescription As String, _
                                         ByVal includeMemoryDump As Boolean, _
                                         ByVal quiesce As Boolean) As Vim25Api.ManagedObjectReference
        Dim mor As Vim25Api.ManagedObjectReference = Nothing
        Try
            mor = m_service.CreateSnapshot_Task(vmRef, snapshotName, snapshotDescription, includeMemoryDump, quiesce)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                mor = m_service.CreateSnapshot_Task(vmRef, snapshotName, snapshotDescription, includeMemoryDump, quiesce)
            Else
                Throw
            End If
        End Try
        Return mor
    End Function

    ''' <summary>
    ''' Every argument goes to the server unchanged on both attempts. A rejected combination,
    ''' such as memory with quiesce, comes back through the Completed event, not from here.
    ''' </summary>
    Private Sub CreateSnapshot_TaskAsync(ByVal vmRef As Vim25Api.ManagedObjectReference, _
                                         ByVal snapshotName As String, _
                                         ByVal snapshotDescription As String, _
                                         ByVal includeMemoryDump As Boolean, _
                                         ByVal quiesce As Boolean, _
                                         ByVal userState As Object)
        Try
            m_service.CreateSnapshot_TaskAsync(vmRef, snapshotName, snapshotDescription, includeMemoryDump, quiesce, userState)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                m_service.CreateSnapshot_TaskAsync(vmRef, snapshotName, snapshotDescription, _
                                                   includeMemoryDump, quiesce, userState)
            Else
                Throw
            End If
        End Try
    End Sub

    '      <summary(' Removes a virtual machine snapshot from the server.  This only affects the 
    '                virtual nmachine's metdata. It does not affect the current or the children 
    '                of the snapshot. Consequence - If the server cannot access the disk because
    '                the file is locked or left open by a shell in another virtual machine, the
    '                file is left intact.  However, the server still removes the snapshot from
    '                the snapshot hierarchy.  It only deletes the redo-log file, if the removal
    '                of the snapshot succeeds.  If there is an error or if the server cannot
    '                remove the file, the snapshot file is left behind and becomes an orphaned
    '                file.'>
    '         <param name='snapshotRef'> Reference to the Snapshot object to be removed.</param>
    '         <param name='consolidate'> If TRUE, and there are no other references to the 
    '                consolidate snapshot data does a new disk consolidation after deleting
    '                the data.</param>
    Private Function RemoveSnapshot_Task(ByVal snapshotRef As Vim25Api.ManagedObjectReference, ByVal removeChildren As Boolean, ByVal consolidate As Boolean, ByVal consolidateSpecified As Boolean) As Vim25Api.ManagedObjectReference
        Dim mor As Vim25Api.ManagedObjectReference = Nothing
        Try
            ' consolidate is sent only when consolidateSpecified is True. With False the
            ' element is omitted and the server treats it as unset.
            mor = m_service.RemoveSnapshot_Task(snapshotRef, removeChildren, consolidate, consolidateSpecified)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                mor = m_service.RemoveSnapshot_Task(snapshotRef, removeChildren, consolidate, consolidateSpecified)
            Else
                Throw
            End If
        End Try
        Return mor
    End Function

    Private Sub RemoveSnapshot_TaskAsync(ByVal snapshotRef As Vim25Api.ManagedObjectReference, ByVal removeChildren As Boolean, ByVal consolidate As Boolean, ByVal consolidateSpecified As Boolean, ByVal userState As Object)
        Try
            m_service.RemoveSnapshot_TaskAsync(snapshotRef, removeChildren, consolidate, consolidateSpecified, userState)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                m_service.RemoveSnapshot_TaskAsync(snapshotRef, removeChildren, consolidate, consolidateSpecified, userState)
            Else
                Throw
            End If
        End Try
    End Sub

    '      <summary('Reverts the state of a virtual machine to a snapshot,
    '                if one or more snapshots exist.  Each virtual machine can have 
    '                several snapshots.
    '                There is a difference between powered on or powered off snapshots. 
    '                The parent snapshot is then used until a new snapshot is created. 
    '                When a snapshot is created again (with that same parent snapshot), 
    '                the previously created child will be overwritten. The server task 
    '                succeeds when all such changes have been committed.  Although the server
    '                task may complete, the state of the virtual machine may not be consistnt.
    '                Operations performed after completion of the task proceed as expected'>
    '       <param name='suppressPowerOn'>If the value of suppressPowerOn is null or set to ‘false’, the 
    '                revert to snapshot operation results in the following transitions in the
    '                power state of the VM: powerOn –> suspended and poweredOff –> poweredOff'</param>
    Private Function RevertToSnapshot_Task(ByVal snapshotRef As Vim25Api.ManagedObjectReference, _
                                           ByVal hostRef As Vim25Api.ManagedObjectReference, _
                                           ByVal suppressPowerOn As Boolean, _
                                           ByVal suppressPowerOnSpecified As Boolean) As Vim25Api.ManagedObjectReference
        Dim mor As Vim25Api.ManagedObjectReference = Nothing
        Try
            ' suppressPowerOn is sent only when suppressPowerOnSpecified is True. Passing
            ' False for the flag gives the unset behaviour described in the summary above,
            ' whatever suppressPowerOn holds.
            mor = m_service.RevertToSnapshot_Task(snapshotRef, hostRef, suppressPowerOn, suppressPowerOnSpecified)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                mor = m_service.RevertToSnapshot_Task(snapshotRef, hostRef, suppressPowerOn, suppressPowerOnSpecified)
            Else
                Throw
            End If
        End Try
        Return mor
    End Function

    Private Sub RevertToSnapshot_TaskAsync(ByVal snapshotRef As Vim25Api.ManagedObjectReference, _
                                           ByVal hostRef As Vim25Api.ManagedObjectReference, _
                                           ByVal suppressPowerOn As Boolean, _
                                           ByVal suppressPowerOnSpecified As Boolean, _
                                           ByVal userState As Object)
        Try
            m_service.RevertToSnapshot_TaskAsync(snapshotRef, hostRef, suppressPowerOn, suppressPowerOnSpecified, userState)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                m_service.RevertToSnapshot_TaskAsync(snapshotRef, hostRef, suppressPowerOn, suppressPowerOnSpecified, userState)
            Else
                Throw
            End If
        End Try
    End Sub

    Private Function RevertToCurrentSnapshot_Task(ByVal vmRef As Vim25Api.ManagedObjectReference, _
                                                  ByVal hostRef As Vim25Api.ManagedObjectReference, _
                                                  ByVal suppressPowerOn As Boolean, _
                                                  ByVal suppressPowerOnSpecified As Boolean) As Vim25Api.ManagedObjectReference
        Dim mor As Vim25Api.ManagedObjectReference = Nothing
        Try
            ' The same Specified rule applies here. This variant names the VM instead of a
            ' snapshot, and the server reverts to that VM's current snapshot.
            mor = m_service.RevertToCurrentSnapshot_Task(vmRef, hostRef, suppressPowerOn, suppressPowerOnSpecified)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                mor = m_service.RevertToCurrentSnapshot_Task(vmRef, hostRef, suppressPowerOn, suppressPowerOnSpecified)
            Else
                Throw
            End If
        End Try
        Return mor
    End Function

    Private Sub RevertToCurrentSnapshot_TaskAsync(ByVal vmRef As Vim25Api.ManagedObjectReference, _
                                                  ByVal hostRef As Vim25Api.ManagedObjectReference, _
                                                  ByVal suppressPowerOn As Boolean, _
                                                  ByVal suppressPowerOnSpecified As Boolean, _
                                                  ByVal userState As Object)
        Try
            m_service.RevertToCurrentSnapshot_TaskAsync(vmRef, hostRef, suppressPowerOn, suppressPowerOnSpecified, userState)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                m_service.RevertToCurrentSnapshot_TaskAsync(vmRef, hostRef, suppressPowerOn, suppressPowerOnSpecified, userState)
            Else
                Throw
            End If
        End Try
    End Sub

    '         <summary('Allows or changes the name and/or description of the 
    '                snapshot of a virtual machine.'>
    Private Sub RenameSnapshot(ByVal snapshotRef As Vim25Api.ManagedObjectReference, ByVal name As String, ByVal description As String)
        Try
            m_service.RenameSnapshot(snapshotRef, name, description)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                m_service.RenameSnapshot(snapshotRef, name, description)
            Else
                Throw
            End If
        End Try
    End Sub

    Private Sub RenameSnapshotAsync(ByVal snapshotRef As Vim25Api.ManagedObjectReference, ByVal name As String, ByVal description As String, ByVal userState As Object)
        Try
            m_service.RenameSnapshotAsync(snapshotRef, name, description, userState)
        Catch ex As SoapException
            If Me.IsServiceReconnected(ex) Then
                m_service.RenameSnapshotAsync(snapshotRef, name, description, userState)
            Else
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' UserState must not be Nothing, or ToString throws here. Its string form is handed back
    ''' as the identifier for both the success and the error notification.
    ''' </summary>
    Private Sub m_service_CancelTaskCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles m_service.CancelTaskCompleted
        If e.Error Is Nothing Then
            EventCancelTaskComplete(e.UserState.ToString)
        Else
            EventCancelTaskErrorOccurred(e.Error.Message, e.UserState.ToString)
        End If
    End Sub

    Private Sub m_service_CloneVM_TaskCompleted(ByVal sender As Object, ByVal e As Vim25Api.CloneVM_TaskCompletedEventArgs) Handles m_service.CloneVM_TaskCompleted
        Console.Beep()
    End Sub

    ''' <summary>
    ''' In the error branch UserState must be a VirtualMachine, or the cast throws
    ''' InvalidCastException. In the success branch nothing is raised at all unless
    ''' m_bSendEvents is set.
    ''' </summary>
    Private Sub m_service_CreateVM_TaskCompleted(ByVal sender As Object, ByVal e As Vim25Api.CreateVM_TaskCompletedEventArgs) Handles m_service.CreateVM_TaskCompleted
        If Not e.Error Is Nothing Then
            ' The description table is loaded on first need. The lookup below expects it to be
            ' filled once GetTaskDescriptions has run.
            If m_lstTaskDescs Is Nothing Then
                Me.GetTaskDescriptions()
            End If
            ' The label for the create-VM task is used when the table has it. Otherwise the
            ' exception's Source stands in as the task name.
            If m_lstTaskDescs.ContainsKey("Folder.createVm") Then
                EventTaskErrorOccurred(m_lstTaskDescs("Folder.createVm"), e.Error.Message, CType(e.UserState, VirtualMachine).Identifier, Nothing, Me.ConnectedAddress)
            Else
                EventTaskErrorOccurred(e.Error.Source, e.Error.Message, CType(e.UserState, VirtualMachine).Identifier, Nothing, Me.ConnectedAddress)
            End If
        ElseIf m_bSendEvents Then
            ' e.Result.Value is the id of the server task that creates the VM, not of the VM
            ' itself. It is announced first and then handed to MonitoringTask tagged
            ' StartCreateVM.
            EventCreateVMTaskIdentifier(e.UserState.ToString, e.Result.Value)
            MonitoringTask(New TaskEntry(e.Result.Value, String.Empty, e.UserState.ToString, TaskSuccessEvent.SendVMPropertiesAfterCreate))
        End If
    End Sub

    Private Sub m_service_Destroy_TaskCompleted(ByVal sender As Object, ByVal e As Vim25Api.Destroy_TaskCompletedEventArgs) Handles m_service.Destroy_TaskCompleted
        ' An exception raised inside the polling loop ends the handler and is reported as a
        ' task error notification.
        Try
            ' The completion event only reports that the destroy task was created on the
            ' server. This loop polls that task's TaskInfo until it reports error or success,
            ' or until the object is disposed. The thread that raised the completion event
            ' stays blocked for as long as the task runs.
            While Not m_disposedValue
                Dim tinfo As Vim25Api.TaskInfo = GetTaskInfo(e.Result, GetManagedObjectByType(VEStructureTypes.VirtualMachine, CType(e.UserState, VirtualMachine).Identifier))

                If tinfo Is Nothing OrElse _
                   tinfo.state = Vim25Api.TaskInfoState.error Then
                    Dim strInfo As String = String.Empty
                    If m_lstTaskDescs Is Nothing Then
                        Me.GetTaskDescriptions()
                    End If
                    ' m_lstTaskDescs maps a task description id to display text. When the id
                    ' has no entry, strInfo stays empty and the error is reported with an
                    ' empty task label.
                    If tinfo IsNot Nothing AndAlso m_lstTaskDescs.ContainsKey(tinfo.descriptionId) Then
                        strInfo = m_lstTaskDescs(tinfo.descriptionId)
                    End If
                    ' The message comes from the task's own error, not from the event
                    ' arguments, because the event reported only the task's creation.
                    EventTaskErrorOccurred(strInfo, If(tinfo Is Nothing, String.Empty, tinfo.error.localizedMessage), CType(e.UserState, VirtualMachine).Identifier, Nothing, Me.ConnectedAddress)
                    Return
                ElseIf tinfo.state = Vim25Api.TaskInfoState.success Then
                    ' A deleted child is reported only after the server task has reached
                    ' success, not when the destroy request was accepted.
                    EventObjectChildDeleted(CType(e.UserState, VirtualMachine).Identifier)
                    Return
                Else
                    ' Half a second between polls. A task that stays queued or running keeps
                    ' this handler looping and the thread occupied.
                    Threading.Thread.Sleep(500)
                End If
            End While
        Catch ex As Exception
            Dim err As Exception = If(e.Error, ex)
            EventTaskErrorOccurred(err.Source, err.Message, CType(e.UserState, VirtualMachine).Identifier, Nothing, Me.ConnectedAddress)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves both MarkAsTemplate and MarkAsVirtualMachine, because either call
    ''' changes the same VM record that is reread here.
    ''' </summary>
    Private Sub m_service_MarkAsTemplate_MarkAsVM_Completed(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) _
        Handles m_service.MarkAsVirtualMachineCompleted, _
                m_service.MarkAsTemplateCompleted
        If e.Error Is Nothing Then
            Dim mor As New Vim25Api.ManagedObjectReference
            ' The reference is rebuilt from the identifier alone. Identifier must therefore
            ' hold the server's managed object id of the VM.
            mor.type = "VirtualMachine"
            ' The type string must match the server's managed object type name exactly, or the
            ' property read finds nothing.
            mor.Value = CType(e.UserState, VirtualMachine).Identifier

            ' Only the paths in m_strExtendedVMPathSet are reread, so a property the refresh
            ' should carry must be listed there.
            Dim dp() As Vim25Api.DynamicProperty = GetProperties(mor, m_strExtendedVMPathSet)
            ' When the read returns Nothing or an empty array, no refresh is raised and the
            ' error branch is not taken, so no notification follows the call.
            If dp IsNot Nothing AndAlso dp.Length > 0 Then
                EventRefreshChildProperties(SetVMProperties(CType(e.UserState, VirtualMachine).Identifier, dp, ObjectTypes.All, Nothing, False))
            End If
        Else
            EventTaskErrorOccurred(e.Error.Source, e.Error.Message, CType(e.UserState, VirtualMachine).Identifier, Nothing, Me.ConnectedAddress)
        End If
    End Sub

    Private Sub m_service_MigrateVMCompleted(ByVal sender As Object, ByVal e As Vim25Api.MigrateVM_TaskCompletedEventArgs) Handles m_service.MigrateVM_TaskCompleted
        ' Monitoring starts only when the call succeeded and produced a task reference. The
        ' task id and the VM identifier are handed on together, tagged StartedMigrateVM.
        If e.Error Is Nothing AndAlso e.Result IsNot Nothing Then
            MonitoringTask(New TaskEntry(e.Result.Value, CType(e.UserState, VirtualMachine).Identifier, TaskSuccessEvent.RefreshVMProperties))
        Else
            EventTaskErrorOccurred(e.Error.Source, e.Error.Message, CType(e.UserState, VirtualMachine).Identifier, Nothing, Me.ConnectedAddress)
        End If
    End Sub

End Class 'ESXEnvironment
