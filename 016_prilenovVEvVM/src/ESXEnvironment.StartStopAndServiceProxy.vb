' Gives the VMware part of the environment connector its datastore summary conversion, virtual
' machine start and stop, item existence checks and Storage DRS eligibility test, plus a layer of
' private wrappers around the vSphere SOAP proxy m_service. Every wrapper sends its call through
' m_service and passes any SoapException to IsServiceReconnected. That method either logs in
' again, using the credentials in m_clsEnvironment and the session manager in m_sic, so the
' wrapper can retry once, or turns the fault into a typed exception. StartVM and StopVM call
' ConnectEnvironment first when m_service is still Nothing, because everything after that point
' needs a live proxy.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading
Imports System.Xml
Imports Vim25Api
Imports prileno.vVE.vVM.EnvironmentSpecificExtensions
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports prileno.vTools
Imports prileno.vApps

Partial Public Class ESXEnvironment
    Inherits VEConnector

#Region "member variables"

#End Region

    ''' <summary>
    ''' Copies a vSphere DatastoreSummary onto a structure item and fills in type and identifier
    ''' only where they are still unset, so values that are already present win. The KB figure is a
    ''' whole number, while CapacityFree and CapacityTotal hold gibibytes rounded to two places.
    ''' </summary>
    Private Sub SetDatastoreProperties(ByVal datastore As VEStructureItem, ByVal summary As Vim25Api.DatastoreSummary)
        If (datastore.VEType = VirtualEnvironmentType.None) Then
            datastore.VEType = VirtualEnvironmentType.VMware
        End If
        ' Without a managed object reference in the summary, both the structure type and the
        ' identifier stay as they were.
        If (Not summary.datastore Is Nothing) Then
            If (datastore.MyType = VEStructureTypes.UnKnown) Then
                datastore.MyType = GetVEStructureType(summary.datastore)
            End If
            If (String.IsNullOrEmpty(datastore.Identifier)) Then
                datastore.Identifier = summary.datastore.Value
            End If
        End If
        ' Both sizes arrive in bytes. Decimal is used so that the divisions below keep fractional
        ' gigabytes exactly until they are rounded.
        Dim nCapacityFreeAtBytes As Decimal = Convert.ToDecimal(summary.freeSpace)
        Dim nCapacityTotalAtBytes As Decimal = Convert.ToDecimal(summary.capacity)
        Dim nCapacityFreeInKB As Decimal = 0
        ' nCapacityFreeAtBytes => nCapacityFreeInKB => nCapacityFreeInMB => nCapacityFreeInGB
        If (nCapacityFreeAtBytes <> 0) Then
            ' The free KB value must be taken before the next line overwrites the byte variable
            ' with gigabytes. Worked case: 5368709120 free bytes gives 5242880 KB and then 5.00
            ' GB. Decimal.Round with no mode uses banker's rounding, so an exact half goes to the
            ' even neighbour.
            nCapacityFreeInKB = Decimal.Round(nCapacityFreeAtBytes / 1024, 0)
            nCapacityFreeAtBytes = Decimal.Round(nCapacityFreeAtBytes / 1024 / 1024 / 1024, 2)
        End If
        ' nCapacityTotalAtBytes => nCapacityTotalInKB => nCapacityTotalInMB => nCapacityTotalInGB
        If (nCapacityTotalAtBytes <> 0) Then
            ' Same conversion for capacity: 10737418240 bytes becomes 10.00. A zero capacity or
            ' zero free space skips the division and stays 0.
            nCapacityTotalAtBytes = Decimal.Round(nCapacityTotalAtBytes / 1024 / 1024 / 1024, 2)
        End If
        datastore.IsAccessible = summary.accessible
        datastore.CapacityFreeInKB = Convert.ToInt64(nCapacityFreeInKB)
        datastore.CapacityFree = nCapacityFreeAtBytes
        datastore.CapacityTotal = nCapacityTotalAtBytes
        datastore.PhysicalStorageType = summary.type
        datastore.Name = summary.name
        ' For the example sizes this produces "name (type) <FreeSpace label> 5.00 (10.00)
        ' <DatastoreUnit label>". The labels come from the localized resource strings.
        datastore.DisplayName = String.Format("{0} ({1}) {2} {3} ({4}) {5}",
            datastore.Name,
            datastore.PhysicalStorageType,
            EnvironmentSpecificStrings.GetString("FreeSpace"),
            datastore.CapacityFree.ToString(),
            datastore.CapacityTotal.ToString(),
            EnvironmentSpecificStrings.GetString("DatastoreUnit"))
        ' The raw summary is kept under the key "summary" so later code can read fields that are
        ' not copied onto the item. The dictionary is created lazily, and an existing entry is
        ' overwritten.
        If (datastore.Properties Is Nothing) Then
            datastore.Properties = New Dictionary(Of String, Object)
        End If
        datastore.Properties("summary") = summary
    End Sub

    ''' <summary>
    ''' Takes the datastore name out of a vSphere path of the form "[ds1] folder/vm.vmx", which
    ''' yields "ds1". Only the first "[" and the first "]" are looked at. The result is an empty
    ''' string when the input is empty, when either bracket is missing, or when "]" comes before
    ''' "[".
    ''' </summary>
    Private Function GetDatastoreName(ByVal storagePathName As String) As String
        Dim strDatastoreName As String = String.Empty
        Dim nPosPrefix As Integer
        Dim nPosPostfix As Integer
        If Not String.IsNullOrEmpty(storagePathName) Then
            nPosPrefix = storagePathName.IndexOf("[")
            nPosPostfix = storagePathName.IndexOf("]")
            ' A path of "[]x" passes this test and returns an empty name, because the substring
            ' length is zero.
            If (-1 < nPosPrefix AndAlso nPosPrefix < nPosPostfix AndAlso nPosPostfix < storagePathName.Length) Then
                strDatastoreName = storagePathName.Substring(nPosPrefix + 1, (nPosPostfix - nPosPrefix - 1))
            End If
        End If
        Return strDatastoreName
    End Function

    ''' <summary>
    ''' Powers on a VM either asynchronously (fire and return) or synchronously (poll until the task
    ''' ends). On failure it returns ConnectionFailed, PermissionFailed or PowerStateFailed before
    ''' any task is started. A task error returns ErrorOccurred and the task's message is stored in
    ''' LastErrorDescription.
    ''' </summary>
    Public Overrides Function StartVM(ByVal VMObject As VirtualMachine, ByVal Asynchron As Boolean) As VEFunctionsResult
        ' Establish Connection
        If (m_service Is Nothing) Then
            ' The connection is only set up lazily here. An existing m_service is used as it is,
            ' without checking the session; expired sessions are handled later by the proxy
            ' wrappers.
            Dim bSuccess As Boolean = ConnectEnvironment()
            If (Not bSuccess) Then
                Return VEFunctionsResult.ConnectionFailed
            End If
        End If
        ' The privilege is checked against a temporary structure item built from the VM's name and
        ' identifier, so a missing right is reported before vSphere rejects the task.
        If (Not CheckEntityPermissions(My.Resources.StartVMPrivilege, _
                               New VEStructureItem(VMObject.Name, VMObject.Identifier, VEStructureTypes.VirtualMachine))) Then
            Return VEFunctionsResult.PermissionFailed
        End If

        ' Retrieve vm power state
        Dim powerState As PowerState = GetVMPowerStatus(VMObject.Identifier)
        ' A suspended VM and a VM that is already on are both refused. Any other reported state
        ' goes on to the power-on request.
        If (powerState = PowerState.suspended) OrElse (powerState = PowerState.PowerOn) Then
            Return VEFunctionsResult.PowerStateFailed
        End If

        Dim vmRef As New ManagedObjectReference()
        vmRef.type = "VirtualMachine"
        vmRef.Value = VMObject.Identifier

        Dim hostRef As New ManagedObjectReference()
        hostRef.type = "HostSystem"
        ' VMHost must be set on the VM object, because its host identifier becomes the target host
        ' of the power-on request.
        hostRef.Value = VMObject.VMHost.HostIdentifier

        ' In asynchronous mode Complete only means the request was issued. The real outcome is
        ' reported through whatever handles the completion of PowerOnVM_TaskAsync, which receives
        ' the VM object as its state.
        If (Asynchron = True) Then
            PowerOnVM_TaskAsync(vmRef, hostRef, VMObject)
            Return VEFunctionsResult.Complete
        End If

        Dim taskRef As ManagedObjectReference = PowerOnVM_Task(vmRef, hostRef)
        Dim taskStatusFinished As Boolean
        Dim taskInfo As TaskInfo
        ' The loop leaves only through one of the Return statements, so it keeps polling once per
        ' second while the task is queued or running.
        While Not taskStatusFinished
            taskInfo = GetTaskInfo(taskRef, Nothing)
            Select Case taskInfo.state
                Case TaskInfoState.error
                    ' LastErrorDescription is overwritten only when the task carries a non-empty
                    ' localized message; otherwise the previous text stays in place.
                    If Not (taskInfo.error.localizedMessage Is Nothing) AndAlso (taskInfo.error.localizedMessage.Length > 0) Then
                        VEConnector.LastErrorDescription = taskInfo.error.localizedMessage
                    End If
                    Return VEFunctionsResult.ErrorOccurred
                Case TaskInfoState.success
                    Return VEFunctionsResult.Complete
            End Select
            Thread.Sleep(1000)
        End While
    End Function

    ''' <summary>
    ''' Without an explicit mode the stop request is asynchronous, so the caller gets Complete once
    ''' the request has been issued.
    ''' </summary>
    Public Overrides Function StopVM(ByVal VMObject As VirtualMachine) As VEFunctionsResult
        Return StopVM(VMObject, True)
    End Function

    ''' <summary>
    ''' Works in the same order as StartVM: connect, check the stop privilege, check the power
    ''' state, then either issue the power-off request and return, or poll the task until it ends.
    ''' </summary>
    Public Overrides Function StopVM(ByVal VMObject As VirtualMachine, ByVal Asynchron As Boolean) As VEFunctionsResult
        ' Establish Connection
        If (m_service Is Nothing) Then
            Dim bSuccess As Boolean = ConnectEnvironment()
            If (Not bSuccess) Then
                Return VEFunctionsResult.ConnectionFailed
            End If
        End If
        If (Not CheckEntityPermissions(My.Resources.StopVMPrivilege, _
                               New VEStructureItem(VMObject.Name, VMObject.Identifier, VEStructureTypes.VirtualMachine))) Then
            Return VEFunctionsResult.PermissionFailed
        End If

        ' Retrieve vm power state
        Dim powerState As PowerState = GetVMPowerStatus(VMObject.Identifier)
        ' Only a VM that is already off is refused, so a suspended VM still gets a power-off
        ' request.
        If (powerState = PowerState.PowerOff) Then
            Return VEFunctionsResult.PowerStateFailed
        End If

        Dim vmRef As New ManagedObjectReference()
        vmRef.type = "VirtualMachine"
        vmRef.Value = VMObject.Identifier
        If (Asynchron = True) Then
            PowerOffVM_TaskAsync(vmRef, VMObject)
            Return VEFunctionsResult.Complete
        End If

        Dim taskRef As ManagedObjectReference = PowerOffVM_Task(vmRef)
        Dim taskStatusFinished As Boolean
        Dim taskInfo As TaskInfo
        While Not taskStatusFinished
            taskInfo = GetTaskInfo(taskRef, Nothing)
            Select Case taskInfo.state
                Case TaskInfoState.error
                    If Not (taskInfo.error.localizedMessage Is Nothing) AndAlso (taskInfo.error.localizedMessage.Length > 0) Then
                        VEConnector.LastErrorDescription = taskInfo.error.localizedMessage
                    End If
                    Return VEFunctionsResult.ErrorOccurred
                Case TaskInfoState.success
                    Return VEFunctionsResult.Complete
            End Select
            Thread.Sleep(1000)
        End While
    End Function

    ''' <summary>
    ''' Resolves the item to a managed object and reads its "name" property to prove that it exists.
    ''' Only EsxManagedObjectNotFoundException is turned into False plus a localized message; every
    ''' other exception reaches the caller.
    ''' </summary>
    Public Overrides Function IsExistingItem(ByVal item As VEStructureItem, ByRef message As String) As Boolean
        Try
            Dim propValue As DynamicProperty
            Dim managedObjectRef As ManagedObjectReference
            managedObjectRef = GetManagedObject(item)
            propValue = GetProperty(managedObjectRef, "name")
        Catch ex As EsxManagedObjectNotFoundException
            Dim strDisplayValue As String
            ' The type names are compared in upper case, so the match ignores case. For example, a
            ' fault type of "clustercomputeresource" and one of "ComputeResource" select the same
            ' cluster message.
            Select Case ex.ManagedObjectType.ToUpper()
                Case "ResourcePool".ToUpper()
                    message = String.Format(EnvironmentSpecificStrings.GetString("ErrorResourcePoolNotFound"), item.Name)
                Case "ComputeResource".ToUpper(), "ClusterComputeResource".ToUpper()
                    message = String.Format(EnvironmentSpecificStrings.GetString("ErrorClusterComputeResourceNotFound"), item.Name)
                Case "Folder".ToUpper()
                    message = String.Format(EnvironmentSpecificStrings.GetString("ErrorVmFolderNotFound"), item.Name)
                Case "VirtualMachine".ToUpper()
                    message = String.Format(EnvironmentSpecificStrings.GetString("ErrorSourceVmNotFound"), item.Name)
                Case "HostSystem".ToUpper()
                    message = String.Format(EnvironmentSpecificStrings.GetString("ErrorHostSystemNotFound"), item.Name)
                Case "Datastore".ToUpper()
                    message = String.Format(EnvironmentSpecificStrings.GetString("ErrorDatastoreNotFound"), item.Name)
                Case "StoragePod".ToUpper()
                    message = String.Format(EnvironmentSpecificStrings.GetString("ErrorStoragePodNotFound"), item.Name)
                Case "Network".ToUpper()
                    message = String.Format(EnvironmentSpecificStrings.GetString("ErrorNetworkNotFound"), item.Name)
                Case "DistributedVirtualPortgroup".ToUpper()
                    ' Port groups fall back to the plain name when no display name is set, so the
                    ' message is never built from an empty display text.
                    If (String.IsNullOrEmpty(item.DisplayName)) Then
                        strDisplayValue = item.Name
                    Else
                        strDisplayValue = item.DisplayName
                    End If
                    message = String.Format(EnvironmentSpecificStrings.GetString("ErrorDistributedPortGroupNotFound"), strDisplayValue)
                Case "Datacenter".ToUpper()
                    message = String.Format(EnvironmentSpecificStrings.GetString("ErrorDatacenterNotFound"), item.Name)
            End Select
            ' If no type matched, message keeps whatever the caller passed in. When that is empty,
            ' the exception text is used on its own; otherwise it is appended after " -> ".
            If (String.IsNullOrEmpty(message)) Then
                message = ex.Message
            Else
                message = String.Format("{0} -> {1}", message, ex.Message)
            End If
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' A Storage DRS recommendation is usable only if no VM in the list already has its
    ''' configuration file or any disk on a datastore of the target cluster. When either argument is
    ''' Nothing the answer is True.
    ''' </summary>
    Public Overrides Function CanUseStorageDrsRecommendation(virtualMachines As List(Of VirtualMachine), datastoreCluster As VEStructureItem) As Boolean
        If Not (virtualMachines Is Nothing) AndAlso Not (datastoreCluster Is Nothing) Then
            For Each vm As VirtualMachine In virtualMachines
                For Each datastore As VEStructureItem In datastoreCluster.Datastores.Values
                    ' The configuration file datastore is matched by Name, while the disks below
                    ' are matched by Identifier.
                    If Not (vm.VMConfigFileDatastore Is Nothing) AndAlso vm.VMConfigFileDatastore.Name = datastore.Name Then
                        Return False
                    End If
                    For Each disk As VEVirtualDisk In vm.VirtualDisks.Values
                        If Not (disk.Datastore Is Nothing) AndAlso disk.Datastore.Identifier = datastore.Identifier Then
                            Return False
                        End If
                    Next
                Next
            Next
        End If
        Return True
    End Function

    ''' <summary>
    ''' Certificate callback with the standard RemoteCertificateValidationCallback signature. It
    ''' accepts a server certificate only when the SSL policy reports no errors at all.
    ''' </summary>
    Private Function ValidateCertificate(ByVal sender As Object, ByVal certificate As X509Certificate, _
        ByVal chain As X509Chain, ByVal sslPolicyErrors As SslPolicyErrors) As Boolean
        Return (sslPolicyErrors = SslPolicyErrors.None)
    End Function

    ''' <summary>
    ''' Converts a CIDR prefix length into a subnet mask string by indexing the precomputed member
    ''' table. Lengths outside 0 to 32 return Nothing, so the table is never read out of range.
    ''' </summary>
    Private Function GetSubnetMask(ByVal addressPrefixLength As Integer) As String
        If (addressPrefixLength < 0) OrElse (32 < addressPrefixLength) Then
            Return Nothing
        End If
        Return m_SubnetMaskAsFunctionOfPrefixLength(addressPrefixLength)
    End Function

#Region "service proxy"

    ''' <summary>
    ''' Looks at the fault detail of a SOAP exception. It returns True only after a successful
    ''' re-login for NotAuthenticatedFault, which tells the calling wrapper to retry once. It throws
    ''' typed exceptions for permission and missing-object faults, and returns False for anything
    ''' else, so the wrapper rethrows the original exception.
    ''' </summary>
    Private Function IsServiceReconnected(ByVal soapEx As System.Web.Services.Protocols.SoapException) As Boolean
        Dim bIsReconnected As Boolean = False
        If Not (soapEx.Detail Is Nothing) Then
            ' The first recognised detail node decides the outcome, since each branch below either
            ' leaves the loop or throws.
            For Each node As XmlNode In soapEx.Detail
                If (node.Name.Equals("NotAuthenticatedFault")) Then
                    ' relogin user to vCenter
                    Try
                        ' The locale is passed in vSphere form, so a UI culture of "de-DE" is sent
                        ' as "de_DE". A failed login is wrapped in UnauthorizedAccessException and
                        ' never reaches the retry.
                        m_service.Login(m_sic.sessionManager, m_clsEnvironment.Username, m_clsEnvironment.Password, _
                            System.Globalization.CultureInfo.CurrentUICulture.Name.Replace("-"c, "_"c))
                    Catch relloginEx As Exception
                        Throw New UnauthorizedAccessException(EnvironmentSpecificStrings.GetString("ErrorVCenterRelogin"), relloginEx)
                    End Try
                    bIsReconnected = True
                    Exit For
                ElseIf (node.Name.Equals("NoPermissionFault")) Then
                    Dim strObjectValue As String = Nothing
                    Dim strObjectType As String = Nothing
                    Dim strPrivilegeLabelPath As String = Nothing
                    Dim strPrivilegeId As String = Nothing
                    ' The object reference and the privilege id are read from the child elements
                    ' of the fault. Text nodes and whitespace nodes are skipped.
                    For Each subNode As XmlNode In node.ChildNodes
                        If (TypeOf subNode Is XmlElement) Then
                            Dim element As XmlElement = DirectCast(subNode, XmlElement)
                            Select Case element.Name
                                Case "object"
                                    strObjectValue = element.InnerText
                                    If (element.HasAttribute("type")) Then
                                        strObjectType = element.GetAttribute("type")
                                    End If
                                Case "privilegeId"
                                    strPrivilegeId = element.InnerText
                            End Select
                        End If
                    Next
                    Dim strObjectName As String = String.Empty
                    Dim strErrorMessage As String = Nothing

                    Try
                        ' Looks up the object's display name so the message can show a name
                        ' instead of a raw reference. Any failure during the lookup is ignored,
                        ' and the raw value is used instead.
                        If Not String.IsNullOrEmpty(strObjectType) AndAlso Not String.IsNullOrEmpty(strObjectValue) Then
                            Dim managedObjectRef As New ManagedObjectReference()
                            managedObjectRef.type = strObjectType
                            managedObjectRef.Value = strObjectValue
                            Dim propValue As DynamicProperty
                            propValue = GetProperty(managedObjectRef, "name")
                            If (Not propValue Is Nothing) AndAlso (TypeOf (propValue.val) Is String) Then
                                strObjectName = DirectCast(propValue.val, String)
                            End If
                        End If
                    Catch ex As Exception
                        ' ignore errors
                    End Try

                    ' Prefers the readable label path from GetPrivilegeLabelPath. An empty result
                    ' means the raw privilege id is put into the message instead.
                    strPrivilegeLabelPath = GetPrivilegeLabelPath(strPrivilegeId)
                    strErrorMessage = String.Empty
                    If String.IsNullOrEmpty(strObjectName) Then
                        If String.IsNullOrEmpty(strPrivilegeLabelPath) Then
                            strErrorMessage = String.Format(EnvironmentSpecificStrings.GetString("ErrorEsxNoPermission"), strPrivilegeId, strObjectType, strObjectValue)
                        Else
                            strErrorMessage = String.Format(EnvironmentSpecificStrings.GetString("ErrorEsxNoPermission"), strPrivilegeLabelPath, strObjectType, strObjectValue)
                        End If
                    Else
                        If String.IsNullOrEmpty(strPrivilegeLabelPath) Then
                            strErrorMessage = String.Format(EnvironmentSpecificStrings.GetString("ErrorEsxNoPermission2"), strPrivilegeId, strObjectType, strObjectName)
                        Else
                            strErrorMessage = String.Format(EnvironmentSpecificStrings.GetString("ErrorEsxNoPermission2"), strPrivilegeLabelPath, strObjectType, strObjectName)
                        End If
                    End If
                    ' This branch always throws, so a permission fault never causes a retry.
                    Throw New EsxNoPermissionException(strObjectType, strObjectValue, strPrivilegeId, strErrorMessage, soapEx)
                ElseIf (node.Name.Equals("ManagedObjectNotFoundFault")) Then
                    Dim strObjectValue As String = Nothing
                    Dim strObjectType As String = Nothing
                    Dim element As XmlElement = Nothing
                    For Each subNode As XmlNode In node.ChildNodes
                        ' Only the first "obj" element is used, and the exception is thrown right
                        ' away. A fault without such an element falls through and the method
                        ' returns False.
                        If (subNode.Name = "obj") AndAlso (TypeOf subNode Is XmlElement) Then
                            element = DirectCast(subNode, XmlElement)
                            strObjectValue = element.InnerText
                            If (element.HasAttribute("type")) Then
                                strObjectType = element.GetAttribute("type")
                            End If
                            Dim strMessage As String = String.Format(EnvironmentSpecificStrings.GetString("ErrorEsxManagedObjectNotFound"), strObjectType, strObjectValue)
                            Throw New EsxManagedObjectNotFoundException(strObjectType, strObjectValue, strMessage, soapEx)
                        End If
                    Next
                End If
            Next
        End If
        Return bIsReconnected
    End Function

    ''' <summary>
    ''' Builds a readable path such as "Group &gt; Subgroup &gt; Privilege" for a privilege id. For
    ''' "A.B.C" it looks up the group labels for "A" and "A.B", then the label of the privilege
    ''' "A.B.C" itself. Any error, or a missing authorization manager, yields an empty string, and
    ''' callers fall back to the raw id.
    ''' </summary>
    Private Function GetPrivilegeLabelPath(privilegeId As String) As String
        Dim strUiPathPrivilege As String = String.Empty
        Try
            If Not String.IsNullOrEmpty(privilegeId) Then
                Dim privilegeArray() As String = privilegeId.Split("."c)
                Dim hierarchyKeys As New List(Of String)
                If (privilegeArray.Length > 1) Then
                    Dim strKeyHierarchy As String = String.Empty
                    ' Every prefix except the full id becomes a group key. An id without dots
                    ' produces no group keys, so only the privilege label can appear.
                    For i As Integer = 0 To privilegeArray.Length - 2 Step 1
                        If String.IsNullOrEmpty(strKeyHierarchy) Then
                            strKeyHierarchy = privilegeArray(i)
                        Else
                            strKeyHierarchy &= "." & privilegeArray(i)
                        End If
                        hierarchyKeys.Add(strKeyHierarchy)
                    Next
                End If
                If Not (m_sic Is Nothing) Then
                    If Not (m_sic.authorizationManager Is Nothing) Then
                        Dim propValue As DynamicProperty
                        propValue = GetProperty(m_sic.authorizationManager, "description")
                        If (Not propValue Is Nothing) AndAlso (TypeOf (propValue.val) Is AuthorizationDescription) Then
                            Dim description As AuthorizationDescription = DirectCast(propValue.val, AuthorizationDescription)
                            For Each hierarchyKey As String In hierarchyKeys
                                For Each privGroup As ElementDescription In description.privilegeGroup
                                    ' Keys without a matching group are simply left out, so the
                                    ' path may have fewer parts than the id.
                                    If (privGroup.key = hierarchyKey) Then
                                        If String.IsNullOrEmpty(strUiPathPrivilege) Then
                                            strUiPathPrivilege = privGroup.label
                                        Else
                                            strUiPathPrivilege &= " > " & privGroup.label
                                        End If
                                        Exit For
                                    End If
                                Next
                            Next
                            For Each privilege As ElementDescription In description.privilege
                                If (privilege.key = privilegeId) Then
                                    If String.IsNullOrEmpty(strUiPathPrivilege) Then
                                        strUiPathPrivilege = privilege.label
                                    Else
                                        strUiPathPrivilege &= " > " & privilege.label
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' ignore errors
        End Try
        Return strUiPathPrivilege
    End Function

    ''' <summary>
    ''' Proxy wrapper pattern used by every method below: make the call once, and on a SoapException
    ''' let IsServiceReconnected re-login and retry exactly once. A failure during the retry, or any
    ''' non-SOAP exception, goes straight to the caller.
    ''' </summary>
    Private Function RetrieveEntityPermissions(ByVal authManager As ManagedObjectReference, ByVal entityRef As ManagedObjectReference, ByVal inherited As Boolean) As Permission()
        Dim result As Permission() = Nothing
        Try
            result = m_service.RetrieveEntityPermissions(authManager, entityRef, inherited)

        Catch ex As System.Web.Services.Protocols.SoapException
            If (IsServiceReconnected(ex)) Then
                result = m_service.RetrieveEntityPermissions(authManager, entityRef, inherited)
            Else
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' For the event-based *Async proxy calls, only faults thrown while the request is being issued
    ''' reach this handler. Faults reported later through completion events are not seen here.
    ''' </summary>
    Private Sub CancelTaskAsync(ByVal taskReference As ManagedObjectReference, ByVal userState As Object)
        Try
            m_service.CancelTaskAsync(taskReference, userState)
        Catch ex As System.Web.Services.Protocols.SoapException
            If (IsServiceReconnected(ex)) Then
                m_service.CancelTaskAsync(taskReference, userState)
            Else
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the task reference of the clone, not the new VM. The caller has to watch the task
    ''' for the result.
    ''' </summary>
    Private Function CloneVM_Task(ByVal vmRef As ManagedObjectReference, ByVal folderRef As ManagedObjectReference,
        ByVal vmName As String, ByVal spec As VirtualMachineCloneSpec) As ManagedObjectReference
        Dim result As ManagedObjectReference = Nothing
        Try
            result = m_service.CloneVM_Task(vmRef, folderRef, vmName, spec)
        Catch ex As System.Web.Services.Protocols.SoapException
            If (IsServiceReconnected(ex)) Then
                result = m_service.CloneVM_Task(vmRef, folderRef, vmName, spec)
            Else
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Same one-retry wrapper for converting a template back into a VM in a pool on a host. The
    ''' result is delivered asynchronously with userState.
    ''' </summary>
    Private Sub MarkAsVirtualMachineAsync(ByVal vmRef As ManagedObjectReference, ByVal poolRef As ManagedObjectReference,
        ByVal hostRef As ManagedObjectReference, ByVal userState As Object)
        Try
            m_service.MarkAsVirtualMachineAsync(vmRef, poolRef, hostRef, userState)
        Catch ex As System.Web.Services.Protocols.SoapException
            If (IsServiceReconnected(ex)) Then
                m_service.MarkAsVirtualMachineAsync(vmRef, poolRef, hostRef, userState)
            Else
                Throw
            End If
        End Try
    End Sub

    Private Sub MarkAsTemplateAsync(ByVal vmRef As ManagedObjectReference, ByVal userState As Object)
        Try
            m_service.MarkAsTemplateAsync(vmRef, userState)
        Catch ex As System.Web.Services.Protocols.SoapException
            If (IsServiceReconnected(ex)) Then
                m_service.MarkAsTemplateAsync(vmRef, userState)
            Else
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Synchronous variant: when this returns, the call has been accepted by the service.
    ''' </summary>
    Private Sub MarkAsTemplate(ByVal vmRef As ManagedObjectReference)
        Try
            m_service.MarkAsTemplate(vmRef)
        Catch ex As System.Web.Services.Protocols.SoapException
            If (IsServiceReconnected(ex)) Then
                m_service.MarkAsTemplate(vmRef)
            Else
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Wraps the environment browser query that returns the configuration options for an option key
    ''' and host.
    ''' </summary>
    Private Function QueryConfigOption(browser As ManagedObjectReference, optionKey As String, host As ManagedObjectReference) As VirtualMachineConfigOption
        Dim result As VirtualMachineConfigOption = Nothing
        Try
            result = m_service.QueryConfigOption(browser, optionKey, host)
        Catch ex As System.Web.Services.Protocols.SoapException
            If (IsServiceReconnected(ex)) Then
                result = m_service.QueryConfigOption(browser, optionKey, host)
            Else
                Throw
            End If
        End Try
        Return result
    End Function

    Private Function QueryConfigTarget(browser As ManagedObjectReference, host As ManagedObjectReference) As ConfigTarget
        Dim result As ConfigTarget = Nothing
        Try
            result = m_service.QueryConfigTarget(browser, host)
        Catch ex As System.Web.Services.Protocols.SoapException
            If (IsServiceReconnected(ex)) Then
                result = m_service.QueryConfigTarget(browser, host)
            Else
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns the creation task reference. The new VM only exists once that task succeeds.
    ''' </summary>
    Private Function CreateVM_Task(ByVal folderRef As ManagedObjectReference, ByVal vmConfig As VirtualMachineConfigSpec,
                                   ByVal poolRef As ManagedObjectReference, ByVal hostRef As ManagedObjectReference) As ManagedObjectReference
        Dim result As ManagedObjectReference = Nothing
        Try
            result = m_service.CreateVM_Task(folderRef, vmConfig, poolRef, hostRef)
        Catch ex As System.Web.Services.Protocols.SoapException
            If (IsServiceReconnected(ex)) Then
                result = m_service.CreateVM_Task(folderRef, vmConfig, poolRef, hostRef)
            Else
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Starts destruction of the referenced managed object asynchronously, with the same single
    ''' retry on a SOAP fault raised while issuing the call.
    ''' </summary>
    Private Sub Destroy_TaskAsync(ByVal vmRef As ManagedObjectReference, ByVal userState As Object)
        Try
            m_service.Destroy_TaskAsync(vmRef, userState)

        Catch ex As System.Web.Services.Protocols.SoapException
            If (IsServiceReconnected(ex)) Then
                m_service.Destroy_TaskAsync(vmRef, userState)
            Else
                Throw
            End If
        End Try
    End Sub

    Private Function GetAlarm(ByVal alarmManagerRef As ManagedObjectReference, ByVal entityRef As ManagedObjectReference) As ManagedObjectReference()
        Dim result As ManagedObjectReference() = Nothing
        Try
            result = m_service.GetAlarm(alarmManagerRef, entityRef)
        Catch ex As System.Web.Services.Protocols.SoapException
            If (IsServiceReconnected(ex)) Then
                result = m_service.GetAlarm(alarmManagerRef, entityRef)
            Else
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' The ticket is produced by the session manager of the current session, so the retry after a
    ''' re-login returns a ticket for the new session.
    ''' </summary>
    Private Function AcquireCloneTicket(sessionManagerRef As ManagedObjectReference) As String
        Dim result As String
        Try
            result = m_service.AcquireCloneTicket(sessionManagerRef)
        Catch ex As System.Web.Services.Protocols.SoapException
            If (IsServiceReconnected(ex)) Then
                result = m_service.AcquireCloneTicket(sessionManagerRef)
            Else
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Besides the usual SOAP retry, a session expiry can show up as a fault inside the first
    ''' returned object's missing property list instead of as an exception. Only the first object
    ''' and its first missing property are inspected.
    ''' </summary>
    Private Function RetrieveProperties(ByVal propertyCollectorRef As ManagedObjectReference, ByVal popertyFilterSpecs() As PropertyFilterSpec) As ObjectContent()
        Dim results As ObjectContent()
        Try
            results = m_service.RetrieveProperties(propertyCollectorRef, popertyFilterSpecs)
            If Not (results Is Nothing) AndAlso (0 < results.Length) Then
                Dim missingProperties As MissingProperty() = results(0).missingSet
                If (Not missingProperties Is Nothing) AndAlso (0 < missingProperties.Length) Then
                    Dim missingProperty As MissingProperty = missingProperties(0)
                    If Not (missingProperty.fault Is Nothing) AndAlso Not (missingProperty.fault.fault Is Nothing) Then
                        Dim fault As MethodFault = missingProperty.fault.fault
                        ' A NotAuthenticated fault triggers a re-login first. Any other non-empty
                        ' fault still leads to one repeated query, whose results are returned as
                        ' they are.
                        If TypeOf fault Is NotAuthenticated Then
                            ' relogin user to vCenter
                            Try
                                m_service.Login(m_sic.sessionManager, m_clsEnvironment.Username, m_clsEnvironment.Password,
                                    System.Globalization.CultureInfo.CurrentUICulture.Name.Replace("-"c, "_"c))
                            Catch relloginEx As Exception
                                Throw New UnauthorizedAccessException(EnvironmentSpecificStrings.GetString("ErrorVCenterRelogin"), relloginEx)
                            End Try
                        End If
                        results = m_service.RetrieveProperties(propertyCollectorRef, popertyFilterSpecs)
                    End If
                End If
            End If
        Catch ex As System.Web.Services.Protocols.SoapException
            If (IsServiceReconnected(ex)) Then
                results = m_service.RetrieveProperties(propertyCollectorRef, popertyFilterSpecs)
            Else
                Throw
            End If
        End Try
        Return results
    End Function

#End Region

End Class
