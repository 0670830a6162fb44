Option Strict On
Imports System.Web.Services.Protocols
Imports System.Globalization
Imports System.ComponentModel

''' <summary>
''' Business logic for handling environment related items for ESX Hosts
''' </summary>
''' <remarks>
''' 
''' </remarks>
Partial Public Class ESXEnvironment
    Inherits VEConnector

#Region "Internal data"

    Private m_bNoPermisionCheck As Boolean
    '''<summary>A helper object for retrieving child objects of a parent</summary>
    Private m_clsHelp As StructureObjectChildSearch = New StructureObjectChildSearch()
    ''' <summary>Analyzes the tasks running at the environment</summary>
    Private WithEvents m_bgwMonitoringTask As BackgroundWorker
    ''' <summary>The tasks currently running at the environment</summary>
    Private m_lstTasks As List(Of TaskEntry)
    ''' <summary>The structure of the inventory, that is available within the environment</summary>
    Private m_lstStructure As SortedList(Of String, VEStructureItem)

    'Members for VE Layer 1
    Private WithEvents m_service As Vim25Api.VimService
    Private m_sic As Vim25Api.ServiceContent
    Private m_svcRef As Vim25Api.ManagedObjectReference
    Private m_propCol As Vim25Api.ManagedObjectReference
    Private m_rootFolder As Vim25Api.ManagedObjectReference
    Private m_lstTaskStates As Dictionary(Of String, String) 'Needs to be destroyed in Disconnect
    Private m_lstTaskDescs As Dictionary(Of String, String) 'Needs to be destroyed in Disconnect
    Private m_lstRoleList As Dictionary(Of Integer, String()) 'Needs to be destroyed in Disconnect
    Private m_strShortVMPathSet() As String = {"name", "parent", "config.template", "config.annotation", "config.hardware.device", "guest.net", "guest.ipStack", "runtime.powerState", "runtime.host", "summary.customValue", "summary.guest"}
    Private m_strExtendedVMPathSet() As String = {"name", "parent", "resourcePool", "config.files", "config.template", "config.annotation", "config.hardware.device", "config.uuid", "guest.net", "guest.ipStack", "runtime.powerState", "runtime.host", "runtime.memoryOverhead", "runtime.maxMemoryUsage", "summary.config.numCpu", "summary.quickStats.overallCpuUsage", "summary.storage", "summary.customValue", "summary.guest"}
    Private m_SubnetMaskAsFunctionOfPrefixLength() As String = {"0.0.0.0", "128.0.0.0", "192.0.0.0", "224.0.0.0", "240.0.0.0", "248.0.0.0", "252.0.0.0", "254.0.0.0", "255.0.0.0", "255.128.0.0", "255.192.0.0", "255.224.0.0", "255.240.0.0", "255.248.0.0", "255.252.0.0", "255.254.0.0", "255.255.0.0", "255.255.128.0", "255.255.192.0", "255.255.224.0", "255.255.240.0", "255.255.248.0", "255.255.252.0", "255.255.254.0", "255.255.255.0", "255.255.255.128", "255.255.255.192", "255.255.255.224", "255.255.255.240", "255.255.255.248", "255.255.255.252", "255.255.255.254", "255.255.255.255"}

    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal EnvironmentClass As VirtualEnvironment)
        MyBase.New(EnvironmentClass)
    End Sub

    Public Overrides ReadOnly Property MyType() As VirtualEnvironmentType
        Get
            Return VirtualEnvironmentType.VMware
        End Get
    End Property


#End Region

#Region "Capabilities"

    Public Overrides ReadOnly Property NotSupportedVEFunctions() As List(Of VEFunctions)
        Get
            If m_lstNoSupFunctions Is Nothing Then
                m_lstNoSupFunctions = New List(Of VEFunctions)
                m_lstNoSupFunctions.Add(VEFunctions.SPBM)
            End If
            Return m_lstNoSupFunctions
        End Get
    End Property

#End Region

#Region "Functionality"

#Region "Tasks"

    ''' <summary>
    ''' Requests the cancellation of a task running at the environment
    ''' </summary>
    ''' <param name="TaskIdentifier">The identifier of the task</param>
    ''' <param name="TaskOwnerObject">The item the task belongs to</param>
    ''' <returns>The result of the request</returns>
    ''' <remarks></remarks>
    Public Overrides Function CancelTask(ByVal TaskIdentifier As String, ByVal TaskOwnerObject As VEStructureItem) As VEFunctionsResult
        If m_service Is Nothing AndAlso Not ConnectEnvironment() Then
            Return VEFunctionsResult.ConnectionFailed
        End If
        If Not TaskOwnerObject Is Nothing AndAlso Not CheckEntityPermissions(My.Resources.CancelTaskPrivilege, TaskOwnerObject) Then
            Return VEFunctionsResult.PermissionFailed
        End If
        Dim taskRef As Vim25Api.ManagedObjectReference = New Vim25Api.ManagedObjectReference()
        taskRef.type = "Task"
        taskRef.Value = TaskIdentifier
        CancelTaskAsync(taskRef, TaskIdentifier)
        Return VEFunctionsResult.Complete
    End Function

#End Region

#Region "Environment"

    ''' <summary>
    ''' Checks the settings with the ESX/vCenter within the environment
    ''' </summary>
    ''' <param name="EnvironmentAddress">Address of the ESX/vCenter Server</param>
    ''' <param name="Username">The username for access</param>
    ''' <param name="Password">The password for access</param>
    ''' <param name="Port">Port, if alternative settings are used</param>
    ''' <returns>True, if connection and authentication can be established; otherwise the underlying method throws an exception</returns>
    ''' <remarks></remarks>
    Public Overrides Function CheckEnvironmentSettings(ByVal EnvironmentAddress As String, ByVal Username As String, ByVal Password As String, ByVal Port As Integer) As Boolean
        Dim ret As Vim25Api.VimService = Nothing
        Dim sic As Vim25Api.ServiceContent = Nothing
        Dim svcRef As Vim25Api.ManagedObjectReference = New Vim25Api.ManagedObjectReference()

        Try
            If String.IsNullOrEmpty(Username) Then
                Username = m_clsEnvironment.Username
                Password = m_clsEnvironment.Password
            End If
            ret = New Vim25Api.VimService
            ret.Url = "https://" & EnvironmentAddress & If(Port > 0, ":" & Port.ToString(), String.Empty) & "/sdk"
            ret.CookieContainer = New System.Net.CookieContainer()

            'support self-signed certificates
            System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateCertificate

            svcRef = New Vim25Api.ManagedObjectReference()
            svcRef.type = "ServiceInstance"
            svcRef.Value = "ServiceInstance"

            sic = ret.RetrieveServiceContent(svcRef)

            'Check if user provided access parameters are sufficient
            If Not sic.sessionManager Is Nothing Then
                ' Login to the host
                Try
                    ret.Login(sic.sessionManager, Username, Password, CultureInfo.CurrentUICulture.Name.Replace("-"c, "_"c))
                Catch Exp As Exception
                    Throw New UnauthorizedAccessException(EnvironmentSpecificStrings.GetString("ErrorVCenterLogin"), Exp)
                End Try
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw
        Finally
            Try
                If Not ret Is Nothing Then
                    If Not sic Is Nothing Then
                        Try
                            ret.Logout(sic.sessionManager)
                        Catch
                        End Try
                    End If
                    ret.Dispose()
                End If
            Catch
            End Try
        End Try

    End Function


    ''' <summary>
    ''' Checks the settings with the ESX/vCenter within the environment
    ''' </summary>
    ''' <param name="EnvironmentAddress">Address of the ESX/vCenter Server</param>
    ''' <returns>The now established version</returns>
    ''' <remarks></remarks>
    Public Function RetrieveEnvironmentVersion(ByVal EnvironmentAddress As String) As VirtualEnvironmentVersion
        Dim ret As Vim25Api.VimService = Nothing
        Dim sic As Vim25Api.ServiceContent
        Dim svcRef As Vim25Api.ManagedObjectReference = New Vim25Api.ManagedObjectReference()
        Dim vev As VirtualEnvironmentVersion = VirtualEnvironmentVersion.Unknown


        Try
            ret = New Vim25Api.VimService
            ret.Url = "https://" & EnvironmentAddress & "/sdk"
            ret.CookieContainer = New System.Net.CookieContainer()

            'support self-signed certificates
            System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateCertificate

            svcRef = New Vim25Api.ManagedObjectReference()
            svcRef.type = "ServiceInstance"
            svcRef.Value = "ServiceInstance"

            sic = ret.RetrieveServiceContent(svcRef)

            vev = GetEnvironmentVersion(sic)
        Finally
            If Not ret Is Nothing Then
                ret.Dispose()
            End If
        End Try

        Return vev
    End Function

#End Region

#Region "Dispatcher methods"

    Protected Overrides Function CheckEntityPermissions(ByVal PermissionName As String, ByVal Entity As VEStructureItem) As Boolean
        Return CheckTheEntityPermissions(PermissionName, GetManagedObject(Entity))
    End Function

    ''' <summary>
    ''' Check, whether a specific permission is given on the environment item
    ''' </summary>
    ''' <param name="PermissionName"></param>
    ''' <param name="EntityRef"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckTheEntityPermissions(ByVal PermissionName As String, ByVal EntityRef As Vim25Api.ManagedObjectReference) As Boolean
        Dim iter As IEnumerator
        Dim perms() As Vim25Api.Permission
        Dim arole As Vim25Api.AuthorizationRole
        If m_bNoPermisionCheck Then
            Return True
        End If
        If m_service Is Nothing Then
            If Not ConnectEnvironment() Then
                Return False
            End If
        End If
        If ConnectedVersion < VirtualEnvironmentVersion.VMware_4_0_0 Then 'These errors occur because of weak priviliges
            Return True
        End If

        If Not EntityRef Is Nothing Then
            If EntityRef.type Is Nothing OrElse EntityRef.type = "TaskManager" OrElse EntityRef.type = "Alarm" OrElse EntityRef.type = "AlarmManager" OrElse EntityRef.type = "EventManager" OrElse EntityRef.type = "CustomFieldsManager" Then
                Return True
            End If
        End If

        If m_lstRoleList Is Nothing OrElse m_lstRoleList.Count = 0 Then
            m_lstRoleList = New Dictionary(Of Integer, String())
            Try
                m_bNoPermisionCheck = True
                iter = CType(GetProperty(m_sic.authorizationManager, "roleList").val, Array).GetEnumerator()
                While (iter.MoveNext())
                    arole = CType(iter.Current, Vim25Api.AuthorizationRole)
                    m_lstRoleList.Add(arole.roleId, arole.privilege)
                End While
            Finally
                m_bNoPermisionCheck = False
            End Try
        End If


        perms = RetrieveEntityPermissions(m_sic.authorizationManager, EntityRef, True)

        ' retrieve each role as defined to the name and discover, if it is contained in the permission
        Dim perm As Vim25Api.Permission
        For Each perm In perms
            If m_lstRoleList.ContainsKey(perm.roleId) AndAlso Not m_lstRoleList.Item(perm.roleId) Is Nothing Then
                For Each apriv As String In m_lstRoleList.Item(perm.roleId)
                    If String.Compare(PermissionName, apriv, True) = 0 Then
                        Return True
                    End If
                Next
            End If
        Next
        MyBase.EventPermissionMissing(PermissionName)
        Return False
    End Function

#End Region


#Region "VM"

#Region "Polling VMs"

#End Region

#Region "Creation"

    Public Overrides Function CloneVM(ByVal Sources As PropertiesToCommit, ByRef CloneTaskIdentifier As String) As CloneCreateResults
        Return CloneVMExtended(Sources, CloneTaskIdentifier, False)
    End Function

#End Region

#Region "Setting Resources"


#End Region

#End Region


#End Region

End Class
