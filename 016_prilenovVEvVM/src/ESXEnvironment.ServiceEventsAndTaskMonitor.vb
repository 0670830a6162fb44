' Handles the completion callbacks of asynchronous VM calls on the service proxy and runs a
' background worker that polls server-side tasks until they finish. A failed call raises
' EventTaskErrorOccurred at once. A task-returning call that succeeds passes its task reference,
' the VM identifier and a TaskSuccessEvent to MonitoringTask. The worker polls the entries in
' m_lstTasks and stops at the first task that yields a result. RunWorkerCompleted then raises the
' matching event and starts polling again while entries remain.
Imports System.Text
Imports prileno.VimCommonTypeConverter
Imports prileno.vVE.vVM.Utility
Imports System.ComponentModel

Partial Public Class ESXEnvironment
	Inherits VEConnector

	''' <summary>
	''' On error, the text stored under "VirtualMachine.powerOff" is reported, or the exception
	''' Source if there is none. On success, the task is queued with PowerStateRefresh so the power
	''' state is sent once the server task ends. UserState must be the VirtualMachine the call was
	''' started with, because both branches read its Identifier.
	''' </summary>
	Private Sub m_service_PowerOffVM_TaskCompleted(ByVal sender As Object, ByVal e As Vim25Api.PowerOffVM_TaskCompletedEventArgs) Handles m_service.PowerOffVM_TaskCompleted
		If e.Error IsNot Nothing Then
			' The description table is loaded only when first needed, so later errors reuse it.
			If m_lstTaskDescs Is Nothing Then
				GetTaskDescriptions()
			End If
			If m_lstTaskDescs.ContainsKey("VirtualMachine.powerOff") Then
				EventTaskErrorOccurred(m_lstTaskDescs("VirtualMachine.powerOff"), e.Error.Message, CType(e.UserState, VirtualMachine).Identifier, Nothing, ConnectedAddress)
			Else
				EventTaskErrorOccurred(e.Error.Source, e.Error.Message, CType(e.UserState, VirtualMachine).Identifier, Nothing, ConnectedAddress)
			End If
		ElseIf e.Result IsNot Nothing AndAlso e.UserState IsNot Nothing Then
			' A call with no error but no result, or with no UserState, raises no event.
			MonitoringTask(New TaskEntry(e.Result.Value, CType(e.UserState, VirtualMachine).Identifier, TaskSuccessEvent.PowerStateRefresh))
		End If
	End Sub

	''' <summary>
	''' Follows the power-off pattern, keyed on "VirtualMachine.powerOn".
	''' </summary>
	Private Sub m_service_PowerOnVM_TaskCompleted(ByVal sender As Object, ByVal e As Vim25Api.PowerOnVM_TaskCompletedEventArgs) Handles m_service.PowerOnVM_TaskCompleted
		If e.Error IsNot Nothing Then
			If m_lstTaskDescs Is Nothing Then
				GetTaskDescriptions()
			End If
			If m_lstTaskDescs.ContainsKey("VirtualMachine.powerOn") Then
				EventTaskErrorOccurred(m_lstTaskDescs("VirtualMachine.powerOn"), e.Error.Message, CType(e.UserState, VirtualMachine).Identifier, Nothing, ConnectedAddress)
			Else
				EventTaskErrorOccurred(e.Error.Source, e.Error.Message, CType(e.UserState, VirtualMachine).Identifier, Nothing, ConnectedAddress)
			End If
		ElseIf e.Result IsNot Nothing AndAlso e.UserState IsNot Nothing Then
			MonitoringTask(New TaskEntry(e.Result.Value, CType(e.UserState, VirtualMachine).Identifier, TaskSuccessEvent.PowerStateRefresh))
		End If
	End Sub

	''' <summary>
	''' Guest reboot returns no task reference. On success the VM is re-read at once through
	''' RefreshVM and raised as a child refresh; nothing is queued.
	''' </summary>
	Private Sub m_service_RebootGuestCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles m_service.RebootGuestCompleted
		If e.Error IsNot Nothing Then
			If m_lstTaskDescs Is Nothing Then
				GetTaskDescriptions()
			End If
			If m_lstTaskDescs.ContainsKey("VirtualMachine.rebootGuest") Then
				EventTaskErrorOccurred(m_lstTaskDescs("VirtualMachine.rebootGuest"), e.Error.Message, CType(e.UserState, VirtualMachine).Identifier, Nothing, ConnectedAddress)
			Else
				EventTaskErrorOccurred(e.Error.Source, e.Error.Message, CType(e.UserState, VirtualMachine).Identifier, Nothing, ConnectedAddress)
			End If
		Else
			EventRefreshChildProperties(RefreshVM(CType(e.UserState, VirtualMachine).Identifier, True))
		End If
	End Sub

	''' <summary>
	''' Errors here skip the description lookup. On success the task is queued with
	''' RefreshVMProperties so all VM properties are sent again when it finishes.
	''' </summary>
	Private Sub m_service_RelocateVM_TaskCompleted(ByVal sender As Object, ByVal e As Vim25Api.RelocateVM_TaskCompletedEventArgs) Handles m_service.RelocateVM_TaskCompleted
		If e.Error Is Nothing AndAlso e.Result IsNot Nothing Then
			MonitoringTask(New TaskEntry(e.Result.Value, CType(e.UserState, VirtualMachine).Identifier, TaskSuccessEvent.RefreshVMProperties))
		Else
			EventTaskErrorOccurred(e.Error.Source, e.Error.Message, CType(e.UserState, VirtualMachine).Identifier, Nothing, ConnectedAddress)
		End If
	End Sub

	Private Sub m_service_ApplyStorageRecommendation(ByVal sender As Object, ByVal e As Vim25Api.ApplyStorageDrsRecommendation_TaskCompletedEventArgs) Handles m_service.ApplyStorageDrsRecommendation_TaskCompleted
		If e.Error Is Nothing AndAlso e.Result IsNot Nothing Then
			MonitoringTask(New TaskEntry(e.Result.Value, CType(e.UserState, VirtualMachine).Identifier, TaskSuccessEvent.RefreshVMProperties))
		Else
			EventTaskErrorOccurred(e.Error.Source, e.Error.Message, CType(e.UserState, VirtualMachine).Identifier, Nothing, ConnectedAddress)
		End If
	End Sub

	''' <summary>
	''' Follows the power-off pattern, keyed on "VirtualMachine.reset".
	''' </summary>
	Private Sub m_service_ResetVM_TaskCompleted(ByVal sender As Object, ByVal e As Vim25Api.ResetVM_TaskCompletedEventArgs) Handles m_service.ResetVM_TaskCompleted
		If e.Error IsNot Nothing Then
			If m_lstTaskDescs Is Nothing Then
				GetTaskDescriptions()
			End If
			If m_lstTaskDescs.ContainsKey("VirtualMachine.reset") Then
				EventTaskErrorOccurred(m_lstTaskDescs("VirtualMachine.reset"), e.Error.Message, CType(e.UserState, VirtualMachine).Identifier, Nothing, ConnectedAddress)
			Else
				EventTaskErrorOccurred(e.Error.Source, e.Error.Message, CType(e.UserState, VirtualMachine).Identifier, Nothing, ConnectedAddress)
			End If
		ElseIf e.Result IsNot Nothing AndAlso e.UserState IsNot Nothing Then
			MonitoringTask(New TaskEntry(e.Result.Value, CType(e.UserState, VirtualMachine).Identifier, TaskSuccessEvent.PowerStateRefresh))
		End If
	End Sub

	Private Sub m_service_ShutdownGuestCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles m_service.ShutdownGuestCompleted
		If e.Error IsNot Nothing Then
			If m_lstTaskDescs Is Nothing Then
				GetTaskDescriptions()
			End If
			If m_lstTaskDescs.ContainsKey("VirtualMachine.shutdownGuest") Then
				EventTaskErrorOccurred(m_lstTaskDescs("VirtualMachine.shutdownGuest"), e.Error.Message, CType(e.UserState, VirtualMachine).Identifier, Nothing, ConnectedAddress)
			Else
				EventTaskErrorOccurred(e.Error.Source, e.Error.Message, CType(e.UserState, VirtualMachine).Identifier, Nothing, ConnectedAddress)
			End If
		Else

			' Blocks this handler's thread for 20 seconds before the VM is re-read.
			System.Threading.Thread.Sleep(20000)
			EventRefreshChildProperties(RefreshVM(CType(e.UserState, VirtualMachine).Identifier, True))
		End If
	End Sub

	''' <summary>
	''' Follows the power-off pattern, keyed on "VirtualMachine.suspend".
	''' </summary>
	Private Sub m_service_SuspendVM_TaskCompleted(ByVal sender As Object, ByVal e As Vim25Api.SuspendVM_TaskCompletedEventArgs) Handles m_service.SuspendVM_TaskCompleted
		If e.Error IsNot Nothing Then
			If m_lstTaskDescs Is Nothing Then
				GetTaskDescriptions()
			End If
			If m_lstTaskDescs.ContainsKey("VirtualMachine.suspend") Then
				EventTaskErrorOccurred(m_lstTaskDescs("VirtualMachine.suspend"), e.Error.Message, CType(e.UserState, VirtualMachine).Identifier, Nothing, ConnectedAddress)
			Else
				EventTaskErrorOccurred(e.Error.Source, e.Error.Message, CType(e.UserState, VirtualMachine).Identifier, Nothing, ConnectedAddress)
			End If
		ElseIf e.Result IsNot Nothing AndAlso e.UserState IsNot Nothing Then
			MonitoringTask(New TaskEntry(e.Result.Value, CType(e.UserState, VirtualMachine).Identifier, TaskSuccessEvent.PowerStateRefresh))
		End If
	End Sub

	''' <summary>
	''' Cancellation is only requested; DoWork acts on it between entries or passes. After a fixed
	''' 500 ms wait the worker is disposed either way and the field set to Nothing.
	''' </summary>
	Public Overrides Sub StopThreads()
		If m_bgwMonitoringTask IsNot Nothing Then
			If m_bgwMonitoringTask.IsBusy = True Then
				m_bgwMonitoringTask.CancelAsync()
				System.Threading.Thread.Sleep(500)
			End If
			m_bgwMonitoringTask.Dispose()
			m_bgwMonitoringTask = Nothing
		End If
	End Sub

#Region "Task Monitor"

	''' <summary>
	''' Each pass records Environment.TickCount, walks m_lstTasks from the end so RemoveAt(i) never
	''' shifts an index still to be visited, then sleeps 5 seconds. The loop ends when the list is
	''' empty, when cancellation is requested, or when one task sets e.Result. Only that first
	''' result leaves through e.Result; RunWorkerCompleted restarts polling for the rest.
	''' </summary>
	Private Sub m_bgwMonitoringTask_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_bgwMonitoringTask.DoWork
		Try
			Dim blnIsCompleted As Boolean
			Dim Task As Vim25Api.TaskInfo
			Dim intTimeStampRequest As Integer
			Dim objTaskIdentifier As Vim25Api.ManagedObjectReference
			Dim strErrorMessage As String
			Dim strLocalizedMessage As String
			Dim i As Integer
			Dim objVM As VirtualMachine

			' One reference object is reused for every query; only its Value changes per entry.
			objTaskIdentifier = New Vim25Api.ManagedObjectReference()

			' The starter's culture arrives as the worker argument, so EnvironmentSpecificStrings
			' texts are fetched in that culture on this thread.
			System.Threading.Thread.CurrentThread.CurrentUICulture = DirectCast(e.Argument, Globalization.CultureInfo)

			While m_lstTasks.Count <> 0
				objTaskIdentifier.type = "Task"
				If m_bgwMonitoringTask.CancellationPending Then
					Exit While
				End If

				intTimeStampRequest = Environment.TickCount

				For i = m_lstTasks.Count - 1 To 0 Step -1
					If m_lstTasks.Count = 0 Then
						Exit For
					End If
					If m_lstTasks(i) Is Nothing Then
						Continue For
					End If
					blnIsCompleted = False
					strErrorMessage = String.Empty
					strLocalizedMessage = String.Empty
					' Entries already stamped with this pass's tick are skipped. Example: a task
					' still running at tick 1000 is stamped 1000. The next pass, after the 5000 ms
					' sleep, reads about 6000, so the task is polled again.
					If m_lstTasks(i).TimeStamp <> intTimeStampRequest Then
						objTaskIdentifier.Value = m_lstTasks(i).TaskIdentifier
						Task = GetTaskInfo(objTaskIdentifier, GetManagedObjectByType(VEStructureTypes.VirtualMachine, m_lstTasks(i).VMIdentifier))
						' No task info counts as finished: the entry is dropped without any event.
						If Task Is Nothing Then
							blnIsCompleted = True
						ElseIf Task.state = Vim25Api.TaskInfoState.error Then
							If m_lstTaskDescs Is Nothing Then
								GetTaskDescriptions()
							End If
							' With no known description, the error text stays empty and only the
							' server's localized message is sent.
							If m_lstTaskDescs.ContainsKey(Task.descriptionId) Then
								strErrorMessage = String.Format(EnvironmentSpecificStrings.GetString("ErrorInTheTask"), m_lstTaskDescs(Task.descriptionId))
							End If
							If Task.error.localizedMessage IsNot Nothing AndAlso Task.error.localizedMessage.Length > 0 Then
								strLocalizedMessage = Task.error.localizedMessage
							End If
							EventTaskErrorOccurred(strErrorMessage, strLocalizedMessage, m_lstTasks(i).VMIdentifier, objTaskIdentifier.Value, ConnectedAddress)
							blnIsCompleted = True
						ElseIf Task.state = Vim25Api.TaskInfoState.success Then
							objVM = Nothing
							' Create and clone look the VM up by the MoRef in the task result, or
							' by VMName when the result is empty. Such an entry completes only
							' once the VM is found; until then it is stamped and retried. All
							' other events complete at once, even if the lookup returns Nothing.
							Select Case m_lstTasks(i).SuccessEvent
								Case TaskSuccessEvent.SendVMPropertiesAfterClone, _
									 TaskSuccessEvent.SendVMPropertiesAfterCreate
									If Task.result IsNot Nothing Then
										objVM = GetVirtualMachineOrTemplate(DirectCast(Task.result, Vim25Api.ManagedObjectReference).Value, True)
									Else
										objVM = GetVirtualMachineOrTemplateByName(m_lstTasks(i).VMName, True)
									End If
									If objVM IsNot Nothing Then
										blnIsCompleted = True
									End If
								Case TaskSuccessEvent.PowerOnAndRefreshProperties
									objVM = GetVirtualMachineOrTemplateByName(m_lstTasks(i).VMName, True)
									blnIsCompleted = True
								Case Else
									objVM = GetVirtualMachineOrTemplate(m_lstTasks(i).VMIdentifier, True)
									blnIsCompleted = True
							End Select
							If blnIsCompleted Then
								e.Result = New KeyValuePair(Of TaskSuccessEvent, VirtualMachine)(m_lstTasks(i).SuccessEvent, objVM)
							End If
						ElseIf Task.descriptionId = "VirtualMachine.clone" Then
							' While a clone task is still running, the entry takes the task's
							' entity value as its VMIdentifier, which later polls use.
							If Task.entity IsNot Nothing Then
								m_lstTasks(i).VMIdentifier = Task.entity.Value
							End If
						End If
						If blnIsCompleted Then
							m_lstTasks.RemoveAt(i)
							' Error and missing-task completions leave e.Result Nothing, so
							' polling goes on. The first success exits and hands its result to
							' RunWorkerCompleted.
							If e.Result IsNot Nothing Then
								Exit While
							End If
						Else
							m_lstTasks(i).TimeStamp = intTimeStampRequest
						End If
					End If
					If m_bgwMonitoringTask.CancellationPending Then
						Exit While
					End If
				Next
				System.Threading.Thread.Sleep(5000)
			End While
			' Also reached after an early exit for a result or for cancellation.
			m_bgwMonitoringTask.ReportProgress(100)
		Catch ex As Exception
			' Any exception ends the run with no result and is reported with no VM or task
			' identifier.
			EventTaskErrorOccurred(ex.Source, ex.Message, Nothing, Nothing, ConnectedAddress)
		End Try
	End Sub

	''' <summary>
	''' Dispatches the single DoWork result by its TaskSuccessEvent; a Nothing VM raises nothing.
	''' Listeners get the object returned by Clone, while StartVM gets the worker's own instance.
	''' </summary>
	Private Sub m_bgwMonitoringTask_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_bgwMonitoringTask.RunWorkerCompleted
		If e.Result IsNot Nothing Then
			Dim objRes As KeyValuePair(Of TaskSuccessEvent, VirtualMachine)

			objRes = DirectCast(e.Result, KeyValuePair(Of TaskSuccessEvent, VirtualMachine))
			If objRes.Value IsNot Nothing Then
				Select Case objRes.Key
					Case TaskSuccessEvent.SendVMPropertiesAfterClone, TaskSuccessEvent.SendVMPropertiesAfterCreate
						If objRes.Key = TaskSuccessEvent.SendVMPropertiesAfterCreate Then
							EventCreateVMTaskComplete(CType(objRes.Value.Clone, VirtualMachine))
						Else
							EventCloneVMTaskComplete(CType(objRes.Value.Clone, VirtualMachine))
						End If
					Case TaskSuccessEvent.PowerOnAndRefreshProperties
						StartVM(objRes.Value)
					Case TaskSuccessEvent.PowerStateRefresh
						EventRefreshVMPowerStatus(CType(objRes.Value.Clone, VirtualMachine))
					Case TaskSuccessEvent.RefreshVMProperties
						EventRefreshChildProperties(CType(objRes.Value.Clone, VirtualMachine))
				End Select
			End If
		End If
		If m_lstTasks.Count > 0 Then
			' begin a new thread running, because the last one is completed.
			MonitoringTask(Nothing)
		End If
	End Sub

#End Region

	''' <summary>
	''' Holds search state: a path set, a string-keyed map of VirtualMachine objects found, the
	''' object types sought, and a first-call flag.
	''' </summary>
	Private Class StructureObjectChildSearch
		Public PathSet As String()
		Public ChildList As New Dictionary(Of String, VirtualMachine)
		Public ChildTypes As ObjectTypes
		Public FirstCall As Boolean

		''' <summary>
		''' Resets to the starting state, with FirstCall True and ChildTypes 0, and keeps the same
		''' ChildList instance.
		''' </summary>
		Public Sub Clear()
			PathSet = Nothing
			ChildList.Clear()
			ChildTypes = 0
			FirstCall = True
		End Sub
	End Class

	''' <summary>
	''' A byte-backed enum whose members take the values 0 to 4 in the declared order, from other =
	''' 0 to linklayer = 4.
	''' </summary>
	Private Enum NetIpConfigInfoIpAddressOrigin As Byte
		other
		manual
		random
		dhcp
		linklayer
	End Enum
End Class
