Option Strict On
Option Explicit On


Partial Public Class ESXEnvironment
    Inherits VEConnector

#Region "Private members"

  'references to VIM objects


#End Region

#Region "Public members"

    ''' <summary>
    ''' Clones source VM to template. 
    ''' </summary>
    ''' <param name="Sources">Items collection of source VM, targets Parent Folder (template folder) and Name</param>
    ''' <param name="NameOfTemplate">Name fof the template</param>
    ''' <returns>Cloned Machine object</returns>
    ''' <remarks>Adds template to template folder if no folder is given.
    ''' '''Power on flag is always set to false.</remarks>
    ''' <history>
    ''' 	10.06.2005	Created
    ''' </history>
    Public Overrides Function CloneToTemplate(ByVal Sources As PropertiesToCommit, ByVal NameOfTemplate As String) As CloneCreateResults
        Try
            Dim strTaskID As String = String.Empty
            Me.m_bSendEvents = False
            Sources.PowerOn = False
            Sources.VMName = NameOfTemplate
            Return Me.CloneVMExtended(Sources, strTaskID, True)
        Finally
            Me.m_bSendEvents = True
        End Try
    End Function

    ''' <summary>
    ''' Connect to the environment
    ''' </summary>
    ''' <param name="EnvironmentAddress">Server Name</param>
    ''' <param name="Username">User Name</param>
    ''' <param name="Password">Password</param>
    ''' <returns>>True if connection succedded, False otherwise</returns>
    ''' <history>
    ''' 	20.04.2005	Created
    ''' 	13.05.2007	Disconnect environment before connecting to it.
    ''' </history>
    Protected Overrides Function ConnectTheEnvironment(ByVal EnvironmentAddress As String, ByVal Username As String, ByVal Password As String, ByVal Port As Integer) As Boolean
        If Username.Length = 0 Then
            Return False
        End If
        'Disconnect environment first if it was connected before.
        'This prevent use of the expired session.
        If Not Me.m_service Is Nothing Then
            Me.DisconnectEnvironment()
            'give server time to disconnect all clients
            System.Threading.Thread.Sleep(1000)
        End If
        'after disconnect Username and password destroyed
        With Me.m_clsEnvironment
            .Password = Password
            .Username = Username
            .ServerAddress = EnvironmentAddress
            .Port = Port
        End With

        Me.m_service = New Vim25Api.VimService
        Me.m_service.Url = String.Concat("https://", EnvironmentAddress, If(Port > 0, ":" & Port.ToString(), String.Empty), "/sdk")
        Me.m_service.CookieContainer = New System.Net.CookieContainer
        Me.m_service.AllowAutoRedirect = True
        'create service reference, not World wide ConnectionEntities object!
        CreateServiceRef("ServiceInstance")
        Try
            Me.m_sic = Me.m_service.RetrieveServiceContent(Me.m_svcRef)
        Catch ex As Exception
            Return False
        End Try
        'PropertyCollector is created as default
        Me.m_propCol = m_sic.propertyCollector
        Me.m_rootFolder = m_sic.rootFolder
        If Not Me.m_service Is Nothing AndAlso Not Me.m_sic.sessionManager Is Nothing Then
            Try
                m_service.Login(m_sic.sessionManager, Username, Password, System.Globalization.CultureInfo.CurrentUICulture.Name.Replace("-"c, "_"c))
            Catch ex As Exception
                Throw New UnauthorizedAccessException(EnvironmentSpecificStrings.GetString("ErrorVCenterLogin"), ex)
            End Try
            Try
                Me.ConnectedAddress = EnvironmentAddress
                Me.ConnectedVersion = Me.GetEnvironmentVersion(Me.m_sic)
            Catch ex As Exception
            End Try
            Return True
        Else
            Return False
        End If
    End Function

    Private Function GetEnvironmentVersion(ByVal sic As Vim25Api.ServiceContent) As VirtualEnvironmentVersion
        If Not sic Is Nothing Then
            Select Case sic.about.version.Substring(0, 3)
                Case "5.5"
                    Return VirtualEnvironmentVersion.VMware_5_5_0
                Case "5.1"
                    Return VirtualEnvironmentVersion.VMware_5_1_0
                Case "5.0"
                    Return VirtualEnvironmentVersion.VMware_5_0_0
                Case "4.1"
                    Return VirtualEnvironmentVersion.VMware_4_1_0
                Case "4.0"
                    Return VirtualEnvironmentVersion.VMware_4_0_0
                Case "3.5"
                    Return VirtualEnvironmentVersion.VMware_3_5_0
                Case "2.5"
                    Return VirtualEnvironmentVersion.VMware_2_5_0
                Case Else
                    Return VirtualEnvironmentVersion.VMware_5_5_0
            End Select
        Else
            Return VirtualEnvironmentVersion.Unknown
        End If
    End Function

    ''' <summary>
    ''' Converts Virtual machine to Template
    ''' </summary>
    ''' <param name="VMObject">Instance of Virtual Machine to be converted</param>
    ''' <returns>True if convert succedded, False otherwise</returns>
    ''' <remarks>The Supported Environments List Should not be changed.
    ''' The Conversion can be done only when Virtual Machine power status is OFF.
    ''' </remarks>
    ''' <history>
    ''' 	10.06.2005	Created
    '''     06.03.2008    MarkAsVirtualMachineAsync nevver can be run without a specified Pool.
    '''                   So we must put into this function Pool Managed Object as a parameter.
    ''' </history>
    Public Overrides Function ConvertTemplateInVM(ByVal ParentStructureItems As PropertiesToCommit, ByVal VMObject As VirtualMachine) As Boolean
        If Me.m_service Is Nothing Then
            If Me.ConnectEnvironment Then
            Else
                Return False
            End If
        End If

        Dim oMOR As New Vim25Api.ManagedObjectReference
        oMOR.type = "VirtualMachine"
        oMOR.Value = VMObject.Identifier

        Dim PoolMOR As Vim25Api.ManagedObjectReference = New Vim25Api.ManagedObjectReference()
        PoolMOR.type = "ResourcePool"
        PoolMOR.Value = ParentStructureItems.ResourcePool.Identifier

        MarkAsVirtualMachineAsync(oMOR, PoolMOR, Nothing, VMObject)
        Return True
    End Function

    ''' <summary>
    ''' Converts virtual machine to template
    ''' </summary>
    ''' <param name="VMObject">Instance of Virtual machine to be converterd</param>
    ''' <returns>True if convert succedded, False otherwise</returns>
    ''' <remarks>The Supported Environments List Should not be changed.
    ''' Convert can be done only when Virtual Machine power status is OFF.</remarks>
    ''' <history>
    ''' 	10.06.2005	Created
    ''' </history>
    Public Overrides Function ConvertVMInTemplate(ByVal VMObject As VirtualMachine) As Boolean
        If Me.m_service Is Nothing Then
            If Me.ConnectEnvironment Then
            Else
                Return False
            End If
        End If
        Dim vmTemplate As VirtualMachine = Me.GetVirtualMachineOrTemplate(VMObject.Identifier, m_strShortVMPathSet)
        If (vmTemplate Is Nothing OrElse Not VMObject.PowerStatus = PowerState.PowerOff) Then
            Return False
        End If

        Dim oMOR As New Vim25Api.ManagedObjectReference
        oMOR.type = "VirtualMachine"
        oMOR.Value = VMObject.Identifier

        MarkAsTemplateAsync(oMOR, VMObject)
        Return True
    End Function
    ''' <summary>
    ''' Converts virtual machine to template
    ''' </summary>
    ''' <param name="VMObject">Instance of Virtual machine to be converterd</param>
    ''' <returns>True if convert succedded, False otherwise</returns>
    ''' <remarks>The Supported Environments List Should not be changed.
    ''' Convert can be done only when Virtual Machine power status is OFF.
    ''' Function is running in synchron mode.</remarks>
    Public Overrides Function ConvertVMInTemplateSynchron(ByVal VMObject As VirtualMachine) As Boolean
        If Me.m_service Is Nothing Then
            If Me.ConnectEnvironment Then
            Else
                Return False
            End If
        End If
        Dim vmTemplate As VirtualMachine = Me.GetVirtualMachineOrTemplate(VMObject.Identifier, m_strShortVMPathSet)
        If (vmTemplate Is Nothing OrElse Not VMObject.PowerStatus = PowerState.PowerOff) Then
            Return False
        End If

        Dim oMOR As New Vim25Api.ManagedObjectReference
        oMOR.type = "VirtualMachine"
        oMOR.Value = VMObject.Identifier

        MarkAsTemplate(oMOR)
        Return True
    End Function

    Public Overrides Function CopyVMTemplate(ByVal NewName As String, ByVal NewDescription As String, ByVal SourceIdentifier As String, ByVal Asynchron As Boolean) As CopyResult
        Dim Copy As New CopyResult
        If String.IsNullOrEmpty(SourceIdentifier) Then
            Copy.Result = CloneCreateResults.UnKnown
            Return Copy
        End If
        Copy.SourceMachine = Me.GetVirtualMachineOrTemplate(SourceIdentifier, True)
        If Copy.SourceMachine Is Nothing Then
            Copy.Result = CloneCreateResults.SourceVMMissing
            Return Copy
        End If
        Dim NewProperties As New PropertiesToCommit(VirtualEnvironmentType.VMware)
        With NewProperties
            .VMName = NewName
            .VMDescription = NewDescription
            .VirtualMachineItem = New VEStructureItem(Copy.SourceMachine.Name, Copy.SourceMachine.Identifier, VEStructureTypes.VirtualMachine)
            .Datastore = New VEStructureItem(String.Empty, Copy.SourceMachine.DatastoreIdentifier, VEStructureTypes.Datastore)
            .ResourcePool = New VEStructureItem(String.Empty, Copy.SourceMachine.ResourcePoolIdentifier, VEStructureTypes.ResourcePool)
            .VMFolder = New VEStructureItem(String.Empty, Copy.SourceMachine.ParentFolderIdentifier, VEStructureTypes.HostFolder)
            .PowerOn = False
            .HardDiskFormat = VEVirtualDiskFormat.thick
        End With
        Dim strTaskID As String = String.Empty
        Try
            Copy.Result = Me.CloneVMExtended(NewProperties, strTaskID, Copy.SourceMachine.IsTemplate)
            Copy.TaskIdentifier = strTaskID
        Catch ex As Exception
            Copy.ErrorDescription = ex.Message
            Copy.Result = CloneCreateResults.ErrorOccurred
        End Try
        If Asynchron OrElse String.IsNullOrEmpty(strTaskID) Then
            Return Copy
        End If
        Dim oMOR As Vim25Api.ManagedObjectReference = Me.GetManagedObjectByType(VEStructureTypes.Task, strTaskID)
        Dim bFinished As Boolean = False
        While Not bFinished
            Dim objTask As Vim25Api.TaskInfo = Me.GetTaskInfo(oMOR, Nothing)
            Select Case objTask.state
                Case Vim25Api.TaskInfoState.error
                    If objTask.error.localizedMessage IsNot Nothing AndAlso objTask.error.localizedMessage.Length > 0 Then
                        Copy.ErrorDescription = objTask.error.localizedMessage
                    End If
                    bFinished = True
                    Copy.Result = CloneCreateResults.ErrorOccurred
                Case Vim25Api.TaskInfoState.success
                    Copy.Result = CloneCreateResults.Complete
                    Copy.TargetMachine = Me.GetVirtualMachineOrTemplate(DirectCast(objTask.result, Vim25Api.ManagedObjectReference).Value, True)
                    bFinished = True
            End Select
            Threading.Thread.Sleep(1000)
        End While
        Return Copy
    End Function

    Public Overrides Function CreateVM(ByVal CreateProperties As CreatePropertiesToCommit) As Boolean
        Dim strTaskID As String = String.Empty
        Return CreateVM(CreateProperties, strTaskID)
    End Function
#End Region

#Region "Private methods"

    ''' <summary>
    ''' Create Serverice Reference object
    ''' </summary>
    ''' <param name="ServiceRefValue">String object, usually Service Instance</param>
    ''' <remarks>
    ''' Created 01.03.2011
    ''' </remarks>
    Private Sub CreateServiceRef(ByVal ServiceRefValue As String)

        System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateCertificate

        Me.m_svcRef = New Vim25Api.ManagedObjectReference
        Me.m_svcRef.type = "ServiceInstance"
        Me.m_svcRef.Value = ServiceRefValue
    End Sub

#End Region

End Class
