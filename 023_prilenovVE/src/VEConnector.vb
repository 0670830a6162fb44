Option Strict On
Option Explicit On 

Imports System.Threading
Imports System.Resources
Imports System.Reflection
Imports prileno.Tools.Utilities

''' -----------------------------------------------------------------------------
''' <summary>
''' This connector class is the base class for the virtual environment connector
''' classes. It encapsulates the communication with the specified virtualisation
''' infrastructure and provide high level functions for simulated calls to
''' resources.
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public MustInherit Class VEConnector : Implements IDisposable

#Region "Members"
    ''' <summary>
    ''' Replaced whenever ConnectEnvironment(VirtualEnvironment) or ConnectEnvironment4Job is
    ''' called. The batch methods can therefore switch it to another VM's environment in the
    ''' middle of a loop.
    ''' </summary>
    Protected m_clsEnvironment As VirtualEnvironment ' the environment object for this connector
    Protected m_lstNoSupProps As List(Of String) ' the list of not supported properties for this connector
    Protected m_lstNoSupFunctions As List(Of VEFunctions) ' the list of not supported VE-Functions for this connector
    Private m_resMain As ResourceManager ' the resource manager for general string resources
    Private m_resESX As ResourceManager ' the resource manager for VMware specific string resources
    Private m_resCXS As ResourceManager ' the resource manager for Citrix specific string resources
    Private m_resMSH As ResourceManager  ' the resource manager for Microsoft specific string resources
    Public ConnectedAddress As String = String.Empty ' the name-address of the connected virtual environment
    ''' <summary>
    ''' Set only through the write-only ChildList property. It stays Nothing until a caller
    ''' assigns it.
    ''' </summary>
    Protected m_ChildList As Generic.Dictionary(Of String, VirtualMachine)
    Protected m_bSendEvents As Boolean = True ' flag shows Events shall be raised or not
    ''' <summary>
    ''' Shared flag: it applies to all connectors, while m_bSendEvents above applies per
    ''' instance.
    ''' </summary>
    Protected Shared s_bSendEvents As Boolean = True ' flag shows Events shall be raised or not
    ''' <summary>
    ''' Shared by all connector instances and threads. A later error from any connector
    ''' overwrites the text.
    ''' </summary>
    Public Shared LastErrorDescription As String = String.Empty ' descriptive error text string
    Protected m_intVersion As VirtualEnvironmentVersion 'savingd the version of the connected virtual environment
    Protected m_disposedValue As Boolean = False ' To detect redundant calls
#End Region

#Region "Events"

    ''' <summary>
    ''' occurs when a cancel-task action is completed
    ''' </summary>
    ''' <param name="TaskIdentifier">the identifier string of the cancelled task</param>
    ''' <remarks>
    ''' the main purpose to generate this event is to inform the LogicItemList class that
    ''' all tasks have been completed and the refresh process of the VMItemList can
    ''' be started
    ''' </remarks>
    Public Event CancelTaskComplete(ByVal TaskIdentifier As String)

    ''' <summary>
    ''' occurs when an error has happened
    ''' </summary>
    ''' <param name="ErrorMessage">the error description text</param>
    ''' <param name="TaskIdentifier">the string identifier for the task</param>
    Public Event CancelTaskErrorOccurred(ByVal ErrorMessage As String, ByVal TaskIdentifier As String)

    ''' <summary>
    ''' occurs when a virtual machine is created by clone action
    ''' </summary>
    ''' <param name="CreatedVM">VirtualMachine object like a filled virtual machine object
    ''' </param>
    ''' <remarks>
    ''' </remarks>
    Public Shared Event CloneVMTaskComplete(ByVal CreatedVM As VirtualMachine)

    ''' <summary>
    ''' occurs when a clone virtual machine task created successfully
    ''' </summary>
    ''' <param name="TaskIdentifier">the string identifier for the clone task
    ''' </param>
    Public Shared Event CloneVMTaskIdentifier(ByVal TaskIdentifier As String)

    ''' <summary>
    ''' occurs after a created virtual machine or template object is ready
    ''' </summary>
    ''' <param name="VirtualMachineName">the name of the new virtual machine or template
    ''' </param>
    ''' <param name="TaskIdentifier">the string identifier for the task
    ''' </param>
    ''' <remarks>
    ''' the meaning of this event is to start the reload of the child objects
    ''' in the treeview control of the virtual machine structure
    ''' </remarks>
    Public Event CreateVMTaskIdentifier(ByVal VirtualMachineName As String, ByVal TaskIdentifier As String)


    ''' <summary>
    ''' occurs when a virtual machine is created successfully
    ''' </summary>
    ''' <param name="CreatedVM">VirtualMachine object like a filled virtual machine object</param>
    Public Shared Event CreateVMTaskComplete(ByVal CreatedVM As VirtualMachine)

    ''' <summary>
    ''' occurs when successfully read an object-childs collection
    ''' </summary>
    ''' <param name="ChildCount">the number of the child contained by selected object
    ''' </param>
    ''' <remarks>
    ''' the routines using this event are:
    ''' frmManagement.bwVMLoadChilds_DoWork
    ''' frmDialogObjectsList.bwDataLoaderChilds_DoWork
    ''' </remarks>
    Public Shared Event ObjectChildCount(ByVal ChildCount As Integer)

    ''' <summary>
    ''' occurs when an object is deleted successfully
    ''' </summary>
    ''' <param name="Identifier">string identifier of the object to delete
    ''' </param>
    ''' <remarks>
    ''' </remarks>
    Public Shared Event ObjectChildDeleted(ByVal Identifier As String)

    ''' <summary>
    ''' a permission is requested for the task being processed and is not assigned
    ''' to the user
    ''' </summary>
    ''' <param name="PermissionName">the permission name defined here: http://www.vmware.com/support/resources/esx_resources.html
    ''' </param>
    ''' <remarks>
    ''' the calling routine has to check is the permission assigned to the user 
    ''' or to the role of the user with the specified permission name
    ''' </remarks>
    Public Event PermissionMissing(ByVal PermissionName As String)

    ''' <summary>
    ''' occurs when the virtual machine properties are evaluated complete. this event
    ''' is meant as result of an event from the backup management frmVMProps
    ''' </summary>
    ''' <param name="VM">
    ''' </param>
    ''' <remarks>
    ''' </remarks>
    Public Shared Event RefreshChildProperties(ByVal VM As VirtualMachine)

    ''' <summary>
    ''' occurs when the VM Power Status is changed
    ''' </summary>
    ''' <param name="VM">the VirtualMachine object 
    ''' </param>
    ''' <remarks>
    ''' handles power status changes for templates too
    ''' </remarks>
    Public Shared Event RefreshVMPowerStatus(ByVal VM As VirtualMachine)

    ''' <summary>
    ''' occurs when a step for reading object-childs is completed
    ''' </summary>
    ''' <remarks>
    ''' the meanning of this event is to count the read child objects and to display
    ''' more qualified information to the "progress" bar
    ''' 
    ''' uses from BackupManagement as a local object reference
    ''' </remarks>
    Public Event StepReadObjectChilds()

    ''' <summary>
    ''' occurs when a short error text and a descriptive one for the task process
    ''' are available
    ''' </summary>
    ''' <param name="ErrorTitle">the description text for the object type where the error has happened
    ''' </param>
    ''' <param name="ErrorMessage">the error message text
    ''' </param>
    ''' <param name="Identifier">the identifier string for the processed object
    ''' </param>
    ''' <param name="taskIdentifier">the string task identifier</param>
    ''' <param name="environmentIdentifier">the string environment identifier</param>
    ''' <remarks>
    ''' </remarks>
    Public Shared Event TaskErrorOccurred(ByVal ErrorTitle As String, ByVal ErrorMessage As String, ByVal Identifier As String, ByVal taskIdentifier As String, ByVal environmentIdentifier As String)

#End Region

#Region "Properties"

    ''' <summary>
    ''' the list of the child virtual machines of this connector
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ChildList() As Generic.Dictionary(Of String, VirtualMachine)
        Set(ByVal value As Generic.Dictionary(Of String, VirtualMachine))
            ' Stores the caller's dictionary reference, so later changes made through either
            ' side are seen by both.
            m_ChildList = value
        End Set
    End Property

    ''' <summary>
    ''' the actual version of the connected virtual environment. i.e. 3.5, 4.0 ...
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ConnectedVersion() As VirtualEnvironmentVersion
        Get
            Return m_intVersion
        End Get
        Set(ByVal Value As VirtualEnvironmentVersion)
            m_intVersion = Value
        End Set
    End Property

    ''' <summary>
    ''' this property generate a resource manager object based on the environment type
    ''' </summary>
    Protected ReadOnly Property EnvironmentSpecificStrings() As ResourceManager
        Get
            Select Case MyType
                Case VirtualEnvironmentType.VMware
                    If m_resESX Is Nothing Then
                        ' Each resource manager is created lazily on first use and then reused
                        ' for the lifetime of the connector. The creation is not synchronized,
                        ' so concurrent first calls may each build one, and the last
                        ' assignment is kept. Assembly.Load throws if the vVEResources
                        ' assembly cannot be loaded.
                        m_resESX = New ResourceManager("prileno.vVEResources.ESXStringResources", System.Reflection.Assembly.Load("vVEResources"))
                    End If
                    Return m_resESX
                Case VirtualEnvironmentType.Microsoft
                    If m_resMSH Is Nothing Then
                        m_resMSH = New ResourceManager("prileno.vVEResources.MSHStringResources", System.Reflection.Assembly.Load("vVEResources"))
                    End If
                    Return m_resMSH
                ' Every type other than VMware and Microsoft, Citrix included, falls back to
                ' the general string resources.
                Case Else
                    If m_resMain Is Nothing Then
                        m_resMain = New ResourceManager("prileno.vVEResources.MainStringResources", System.Reflection.Assembly.Load("vVEResources"))
                    End If
                    Return m_resMain
            End Select
        End Get
    End Property

    ''' <summary>
    ''' the list of not supported VE-Functions for this connector
    ''' </summary>
    Public Overridable ReadOnly Property NotSupportedVEFunctions() As List(Of VEFunctions)
        Get
            ' Never returns Nothing. The caller gets the live list, so adding or removing
            ' entries changes this connector's own set of unsupported functions.
            If m_lstNoSupFunctions Is Nothing Then m_lstNoSupFunctions = New List(Of VEFunctions)
            Return m_lstNoSupFunctions
        End Get
    End Property

    ''' <summary>
    ''' the list of not supported properties for this selected type's connector
    ''' </summary>
    Public Overridable ReadOnly Property NotSupportedVEProperties() As List(Of String)
        Get
            ' Same as NotSupportedVEFunctions: created on first access, and the returned list
            ' is the connector's own instance, not a copy.
            If m_lstNoSupProps Is Nothing Then m_lstNoSupProps = New List(Of String)
            Return m_lstNoSupProps
        End Get
    End Property

    ''' <summary>
    ''' the virtual environment type of this connector
    ''' </summary>
    Public MustOverride ReadOnly Property MyType() As VirtualEnvironmentType

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Starts with a new empty VirtualEnvironment object, so m_clsEnvironment is never Nothing
    ''' after construction.
    ''' </summary>
    Protected Sub New()
        m_clsEnvironment = New VirtualEnvironment()
    End Sub

    Protected Sub New(ByVal EnvironmentClass As VirtualEnvironment)
        ' Keeps the passed reference, Nothing included. ConnectEnvironment() would then throw
        ' on its first access.
        m_clsEnvironment = EnvironmentClass
    End Sub

#End Region

#Region "Methods"

    Public MustOverride Function CancelTask(ByVal TaskIdentifier As String, ByVal TaskOwnerObject As VEStructureItem) As VEFunctionsResult

    ''' <summary>
    ''' checks is the specified server address reachable with the specified
    ''' credential (owner or administrator account for some types)
    ''' </summary>
    ''' <param name="EnvironmentAddress">the network address of the virtual environment
    ''' </param>
    ''' <param name="Username">a string with the username for this environment
    ''' </param>
    ''' <param name="Password">string for the 
    ''' password
    ''' </param>
    ''' <param name="Port">the connection port number</param>
    ''' <returns>boolean the connection success value</returns>
    ''' <remarks>
    ''' to check the username and the passwort correct we need to read one child
    ''' object of the main server selection
    ''' </remarks>
    Public MustOverride Function CheckEnvironmentSettings(ByVal EnvironmentAddress As String, ByVal Username As String, ByVal Password As String, ByVal Port As Integer) As Boolean

    Protected MustOverride Function CheckEntityPermissions(ByVal PermissionName As String, ByVal Entity As VEStructureItem) As Boolean

    ''' <summary>
    ''' virtual machine is created as clone of a selected virtual machine
    ''' </summary>
    ''' <param name="Sources">a structure item collection of objects which define the
    ''' target of the current function
    ''' </param>
    ''' <returns>enum value represented the success of the task trigger</returns>
    ''' <remarks>
    ''' changed for MICROSOFT Server: property {VirtualMachine} of type VirtualServer
    ''' did not expose a method "CloneVMwareVirtualMachine"
    ''' </remarks>
    Public MustOverride Function CloneVM(ByVal Sources As PropertiesToCommit, ByRef CloneTaskIdentifier As String) As CloneCreateResults

    Public MustOverride Function CloneToTemplate(ByVal Sources As PropertiesToCommit, ByVal NameOfTemplate As String) As CloneCreateResults

    Public Function CloneVMsToTemplate(ByVal VMList As List(Of VirtualMachine), ByVal Sources As PropertiesToCommit, ByVal cloneToTemplateExtension As String) As Boolean
        If VMList Is Nothing Then Return False
        Dim blnReturnValue As Boolean
        For Each actVM As VirtualMachine In VMList
            If actVM.VMVirtualEnvironment.ServerAddress <> ConnectedAddress Then
                ConnectEnvironment(actVM.VMVirtualEnvironment)
            End If
            ' Sources is one shared object, and VirtualMachineItem is overwritten for every
            ' VM. After the loop it still points at the last VM, and the caller sees that
            ' change. Sources must not be Nothing when VMList has entries.
            Sources.VirtualMachineItem = New VEStructureItem(actVM.Name, actVM.Identifier, VEStructureTypes.VirtualMachine)
            ' The template name is the VM name with the extension appended, e.g. "web01" &
            ' "_tpl" gives "web01_tpl". Nothing here checks whether that name already exists.
            If CloneToTemplate(Sources, actVM.Name & cloneToTemplateExtension) = CloneCreateResults.Complete Then
                blnReturnValue = True
            End If
        Next
        ' True as soon as at least one VM reached Complete. It is False for an empty list or
        ' when every clone failed, so a True result does not mean all VMs were converted.
        Return blnReturnValue
    End Function

    ''' <summary>
    ''' establish a connection with the definitions of the current virtual environment
    ''' object
    ''' </summary>
    ''' <returns>boolean success value</returns>
    ''' <remarks>
    ''' </remarks>
    Protected Function ConnectEnvironment() As Boolean
        ' es gibt ein Objekt als Vorlage für die Werte der Verbindung
        If String.IsNullOrEmpty(m_clsEnvironment.ServerAddress) Then Return False
        ' No connection is attempted when the stored environment has no server address. A
        ' Nothing m_clsEnvironment would throw here, because this overload does not test for
        ' it.
        Return ConnectEnvironment(m_clsEnvironment.ServerAddress, m_clsEnvironment.Username, m_clsEnvironment.Password, m_clsEnvironment.Port)
    End Function

    ''' <summary>
    ''' establish a connection with the definitions of the transfert virtual environment
    ''' object
    ''' </summary>
    ''' <param name="EnvironmentClass">the wrapper object for the target virtual environment
    ''' </param>
    ''' <returns>boolean success value</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function ConnectEnvironment(ByVal EnvironmentClass As VirtualEnvironment) As Boolean
        ' A Nothing argument returns False and leaves m_clsEnvironment unchanged. Otherwise
        ' m_clsEnvironment is replaced before the attempt and stays replaced even if the
        ' connection fails.
        If EnvironmentClass Is Nothing Then Return False
        m_clsEnvironment = EnvironmentClass
        Return ConnectEnvironment(EnvironmentClass.ServerAddress, EnvironmentClass.Username, EnvironmentClass.Password, EnvironmentClass.Port)
    End Function

    ''' <summary>
    ''' establish a connection to the specified target
    ''' </summary>
    ''' <param name="EnvironmentAddress">the virtual environment network address
    ''' </param>
    ''' <param name="Username">the string for the username
    ''' </param>
    ''' <param name="Password">the string for the password
    ''' </param>
    ''' <param name="Port">the connection port</param>
    ''' <returns>boolean the success value</returns>
    ''' <remarks>
    ''' returns false instead of an exception in case the connection fails
    ''' </remarks>
    Public Function ConnectEnvironment(ByVal EnvironmentAddress As String, ByVal Username As String, ByVal Password As String, ByVal Port As Integer) As Boolean
        Try
            ' Assigning to the function name sets the return value. Any exception from the
            ' derived ConnectTheEnvironment becomes False here, so callers cannot tell a
            ' refused login from an unreachable host.
            ConnectEnvironment = ConnectTheEnvironment(EnvironmentAddress, Username, Password, Port)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' establish a connection with the definitions of the transfert virtual environment
    ''' object
    ''' </summary>
    ''' <param name="EnvironmentClass">the wrapper object for the target virtual environment
    ''' </param>
    ''' <returns>boolean success value</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function ConnectEnvironment4Job(ByVal EnvironmentClass As VirtualEnvironment) As Boolean
        ' Unlike the other ConnectEnvironment overloads, this one has no Nothing check and no
        ' Try block. Exceptions from ConnectTheEnvironment reach the caller, and
        ' m_clsEnvironment is replaced before the attempt, so it keeps the new environment
        ' even when the connection fails.
        m_clsEnvironment = EnvironmentClass
        Return ConnectTheEnvironment(EnvironmentClass.ServerAddress, EnvironmentClass.Username, EnvironmentClass.Password, EnvironmentClass.Port)
    End Function

    Protected MustOverride Function ConnectTheEnvironment(ByVal EnvironmentAddress As String, ByVal Username As String, ByVal Password As String, ByVal Port As Integer) As Boolean

    Public MustOverride Function ConvertVMInTemplate(ByVal VMObject As VirtualMachine) As Boolean

    ''' <summary>
    ''' converts VM in a template in synchrone mode, primarily for use in cloning methods; 
    ''' we need to wait for completion from the hypervisor
    ''' </summary>
    ''' <param name="VMObject"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' used in the cloneVM thread
    ''' </remarks>
    Public MustOverride Function ConvertVMInTemplateSynchron(ByVal VMObject As VirtualMachine) As Boolean

    Public Function ConvertVMsInTemplates(ByVal VMList As List(Of VirtualMachine)) As Boolean
        If VMList Is Nothing Then Return False
        Dim blnReturnValue As Boolean
        For Each actVM As VirtualMachine In VMList
            If actVM.VMVirtualEnvironment.ServerAddress <> ConnectedAddress Then
                ConnectEnvironment(actVM.VMVirtualEnvironment)
            End If
            ' The Boolean batch methods share one rule: the result is True if any single VM
            ' succeeded, and False for Nothing, for an empty list, or when all calls failed.
            ' For example, one success out of five VMs returns True.
            If ConvertVMInTemplate(actVM) Then
                blnReturnValue = True
            End If
        Next
        Return blnReturnValue
    End Function

    Public MustOverride Function ConvertTemplateInVM(ByVal ParentStructureItems As PropertiesToCommit, ByVal VMObject As VirtualMachine) As Boolean

    Public Function ConvertTemplatesInVMs(ByVal StructureItems As PropertiesToCommit, ByVal VMList As List(Of VirtualMachine)) As Boolean
        If VMList Is Nothing Then Return False
        Dim blnReturnValue As Boolean
        For Each actVM As VirtualMachine In VMList
            If actVM.VMVirtualEnvironment.ServerAddress <> ConnectedAddress Then
                ConnectEnvironment(actVM.VMVirtualEnvironment)
            End If
            ' The same StructureItems object is passed for every VM, so all converted VMs get
            ' the same target settings.
            If ConvertTemplateInVM(StructureItems, actVM) Then
                blnReturnValue = True
            End If
        Next
        Return blnReturnValue
    End Function

    Public MustOverride Function CopyVMTemplate(ByVal NewName As String, ByVal NewDescription As String, ByVal SourceIdentifier As String, ByVal Asynchron As Boolean) As CopyResult

    ''' <summary>
    ''' create a new virtual machine with the specified properties and deploy
    ''' from the selected template or with the specified guest OS 
    ''' </summary>
    ''' <param name="CreateProperties">object with the properties to use for this virtual machine
    ''' </param>
    ''' <param name="CreateTaskIdentifier">a string identifier for this create task
    ''' </param>
    ''' <returns>boolean success value of the component call</returns>
    ''' <remarks>
    ''' during the object creation the virtual machine object is created and saved
    ''' in the module object "vDataObjects" in a thread safe collection
    ''' collect(key)
    ''' 
    ''' should not be raise id the task is created with success. the meaning of this
    ''' if acuall ID is:
    ''' 1.     read of the new created virtual machine with all properties
    ''' 2.     add the new created object in the current virtual machine list
    ''' 3.     show the new virtual machine object in the virtual machine overview
    '''        if it is marked as "impotant object" or it is a child of an existing
    '''        important object
    ''' 4.     show the new virtual machine object as child of the selected object
    '''        in the treeview
    ''' </remarks>
    Public MustOverride Function CreateVM(ByVal CreateProperties As CreatePropertiesToCommit, ByRef CreateTaskIdentifier As String) As Boolean

    ''' <summary>
    ''' here is the original creation of the vitual machine. clone or deploy.
    ''' and now it can be the base of all create VARIANTS
    ''' </summary>
    ''' <param name="CreateProperties"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' simpler overload to the main createVM
    ''' </remarks>
    Public MustOverride Function CreateVM(ByVal CreateProperties As CreatePropertiesToCommit) As Boolean


    Public MustOverride Function DeleteVM(ByVal VMObject As VirtualMachine) As Boolean

    Public Function DeleteVMs(ByVal VMList As List(Of VirtualMachine)) As Boolean
        If VMList Is Nothing Then Return False
        Dim blnReturnValue As Boolean
        For Each actVM As VirtualMachine In VMList
            If actVM.VMVirtualEnvironment.ServerAddress <> ConnectedAddress Then
                ConnectEnvironment(actVM.VMVirtualEnvironment)
            End If
            ' Deletion continues after a failed VM. The True result only says that at least
            ' one delete succeeded.
            If DeleteVM(actVM) Then
                blnReturnValue = True
            End If
        Next
        Return blnReturnValue
    End Function

    ''' <summary>
    ''' disconnect from virtual environment and cleanup connection members and
    ''' objects
    ''' </summary>
    ''' <remarks>
    ''' is called during to dispose method and for function retry call
    ''' </remarks>
    Public MustOverride Sub DisconnectEnvironment()

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.m_disposedValue Then
            If disposing Then
                ' DisconnectEnvironment is a derived-class override, so it runs against state
                ' the derived connector still holds at this point.
                DisconnectEnvironment()
            End If
        End If
        ' The flag is set even for Dispose(False), so a later Dispose(True) will not call
        ' DisconnectEnvironment. Only the first call with disposing = True disconnects, and
        ' repeated Dispose calls do nothing.
        Me.m_disposedValue = True
    End Sub

    ''' <summary>
    ''' reads the virtual machine alert collection
    ''' </summary>
    ''' <param name="Filter">the search filter collection with the search options
    ''' </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetAlerts(ByVal Filter As Generic.Dictionary(Of SearchOptions, String)) As SortedList(Of Integer, VEAlarm)

    Public MustOverride Overloads Function GetDatastores(ByVal ParentIdentifier As String) As SortedList(Of String, VEStructureItem)

    Public MustOverride Overloads Function GetEnvironmentInfrastructure() As SortedList(Of String, VEStructureItem)

    Public MustOverride Overloads Function GetInfrastructureChilds(ByVal StartObject As VEStructureItem) As VEStructureItem

    Public MustOverride Overloads Function GetNetworks(ByVal ParentIdentifier As String) As SortedList(Of String, VEStructureItem)

    ''' <summary>
    ''' read the child objects of the current workitem virtual environment definition
    ''' </summary>
    ''' <param name="StartObject">the structure item which childs shall be readed
    ''' </param>
    ''' <param name="ChildType">parameter to define which childs shall be readed
    ''' </param>
    ''' <remarks>
    ''' at start time we have the treestructure only with the server as root
    ''' 
    ''' base function to read the childs of the selected infrastructureentry.
    ''' 
    ''' it should be able to generate the list foall kind of vobjects
    ''' from importand objects to templates of the development tree
    ''' the last routine should bee a runthrough routine 
    ''' </remarks>
    Protected MustOverride Function GetObjectChilds(ByVal StartObject As VEStructureItem, ByVal ChildType As ObjectTypes) As Dictionary(Of String, VirtualMachine)
    Protected MustOverride Function GetObjectChilds(ByVal StartObject As VEStructureItem, ByVal ChildType As ObjectTypes, ByVal AllProperties As Boolean) As Dictionary(Of String, VirtualMachine)

    ''' <summary>
    ''' get a destinationobject for the specified VM structureitem
    ''' </summary>
    ''' <param name="ChildObject">allowed objects are RessourcePoolStructureItems,
    ''' Virtual machines and templates.
    ''' </param>
    ''' <remarks>
    ''' </remarks>
    Public MustOverride Overloads Function GetObjectCluster(ByVal ChildObject As VEStructureItem) As VEStructureItem

    ''' <summary>
    ''' get a destinationobject for the specified VM structureitem
    ''' </summary>
    ''' <param name="ChildObject">allowed objects are RessourcePoolStructureItems,
    ''' Virtual machines and templates.
    ''' </param>
    ''' <remarks>
    ''' </remarks>
    Public MustOverride Overloads Function GetObjectDatacenter(ByVal ChildObject As VEStructureItem) As VEStructureItem

    ''' <summary>
    ''' reads the task collection
    ''' </summary>
    ''' <param name="Filter">the search filter collection with the search options
    ''' </param>
    ''' <remarks>
    ''' </remarks>
    Public MustOverride Overloads Function GetTasks(ByVal Filter As Generic.Dictionary(Of SearchOptions, String)) As SortedList(Of Integer, TaskItemComplete)

    ''' <summary>
    ''' reads the virtual machine evtsystem collection
    ''' </summary>
    ''' <param name="Filter">the search filter collection with the search options
    ''' </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Overloads Function GetEvents(ByVal Filter As Generic.Dictionary(Of SearchOptions, String)) As SortedList(Of Integer, VEEvent)

    ''' <summary>
    ''' get the status of the passed task
    ''' </summary>
    ''' <param name="TaskIdentifier">the string identifier of the task</param>
    ''' <param name="ObjectIdentifier">the object identifier which shall have a task
    ''' </param>
    ''' <param name="ObjectType">teh charactor for the object type
    ''' </param>
    ''' <returns>boolean success value of the component call</returns>
    ''' <remarks>
    ''' </remarks>
    Public MustOverride Function GetTaskStatus(ByVal TaskIdentifier As String, ByVal ObjectIdentifier As String, ByVal ObjectType As VEStructureTypes) As TaskItem

    Public Function GetTemplates() As Dictionary(Of String, VirtualMachine)
        ' Nothing is passed through as the start object. What that means is decided by the
        ' derived GetObjectChilds.
        Return GetObjectChilds(Nothing, ObjectTypes.Templates)
    End Function

    Public Function GetTemplates(ByVal AllProperties As Boolean) As Dictionary(Of String, VirtualMachine)
        Return GetObjectChilds(Nothing, ObjectTypes.Templates, AllProperties)
    End Function

    Public Function GetTemplates(ByVal StartObject As VEStructureItem) As Dictionary(Of String, VirtualMachine)
        Return GetObjectChilds(StartObject, ObjectTypes.Templates)
    End Function

    Public Function GetTemplates(ByVal StartObject As VEStructureItem, ByVal AllProperties As Boolean) As Dictionary(Of String, VirtualMachine)
        Return GetObjectChilds(StartObject, ObjectTypes.Templates, AllProperties)
    End Function

    Public Function GetVirtualMachines() As Dictionary(Of String, VirtualMachine)
        Return GetObjectChilds(Nothing, ObjectTypes.VirtualMachines)
    End Function

    Public Function GetVirtualMachines(ByVal AllProperties As Boolean) As Dictionary(Of String, VirtualMachine)
        Return GetObjectChilds(Nothing, ObjectTypes.VirtualMachines, AllProperties)
    End Function

    Public Function GetVirtualMachines(ByVal StartObject As VEStructureItem) As Dictionary(Of String, VirtualMachine)
        Return GetObjectChilds(StartObject, ObjectTypes.VirtualMachines)
    End Function

    Public Function GetVirtualMachines(ByVal StartObject As VEStructureItem, ByVal AllProperties As Boolean) As Dictionary(Of String, VirtualMachine)
        Return GetObjectChilds(StartObject, ObjectTypes.VirtualMachines, AllProperties)
    End Function

    Public Function GetVirtualMachinesAndTemplates() As Dictionary(Of String, VirtualMachine)
        Return GetObjectChilds(Nothing, ObjectTypes.All)
    End Function

    Public Function GetVirtualMachinesAndTemplates(ByVal AllProperties As Boolean) As Dictionary(Of String, VirtualMachine)
        Return GetObjectChilds(Nothing, ObjectTypes.All, AllProperties)
    End Function

    Public Function GetVirtualMachinesAndTemplates(ByVal StartObject As VEStructureItem) As Dictionary(Of String, VirtualMachine)
        Return GetObjectChilds(StartObject, ObjectTypes.All)
    End Function

    Public Function GetVirtualMachinesAndTemplates(ByVal StartObject As VEStructureItem, ByVal AllProperties As Boolean) As Dictionary(Of String, VirtualMachine)
        Return GetObjectChilds(StartObject, ObjectTypes.All, AllProperties)
    End Function

    ''' <summary>
    ''' return a virtual machine object based on the identifier and technology search
    ''' template {VMPath}
    ''' </summary>
    ''' <param name="VMIdentifier">the templates storage in a file search string
    ''' </param>
    ''' <returns>virtual machine objekt</returns>
    ''' <remarks>create the object with the identifier string and the flag templat.
    ''' and call the function {GetObjectbyPath}</remarks>
    Public MustOverride Overloads Function GetVirtualMachineOrTemplate(ByVal VMIdentifier As String, ByVal AllProperties As Boolean) As VirtualMachine

    ''' <summary>
    ''' return a virtual machine object based on the identifier and technology search
    ''' template {VMPath}
    ''' </summary>
    ''' <param name="VMName">the templates storage in a file search string
    ''' </param>
    ''' <returns>virtual machine objekt</returns>
    ''' <remarks>create the object with the identifier string and the flag templat.
    ''' and call the function {GetObjectbyPath}</remarks>
    Public MustOverride Overloads Function GetVirtualMachineOrTemplateByName(ByVal VMName As String, ByVal AllProperties As Boolean) As VirtualMachine

    ''' <summary>
    ''' read the child tree structure of the virtual machine folders
    ''' </summary>
    ''' <param name="ParentIdentifier">the identifier string of the start object to read
    ''' </param>
    ''' <remarks>
    ''' during the reading of the folders we read the childs list of the folder
    ''' and check if the child is a folder object then we are entering to read the
    ''' child folder object.
    ''' </remarks>
    Public MustOverride Overloads Function GetVMFolders(ByVal ParentIdentifier As String) As SortedList(Of String, VEStructureItem)

    Public MustOverride Overloads Function GetInventoryPath(ByVal virtualMachine As VirtualMachine) As List(Of VEStructureItem)

    Public MustOverride Overloads Function GetVmAndTemplatesView(ByVal StartObject As VEStructureItem, ByVal AllProperties As Boolean) As VEStructureItem

    Public MustOverride Overloads Function GetInventoryPath(ByVal host As VEHost) As List(Of VEStructureItem)


    Public MustOverride Function GuestSystemReboot(ByVal VMObject As VirtualMachine) As VEFunctionsResult

    Public MustOverride Function GuestSystemReboot(ByVal VMObject As VirtualMachine, ByVal Asynchron As Boolean) As VEFunctionsResult

    Public Function GuestSystemReboots(ByVal VMList As List(Of VirtualMachine)) As Generic.Dictionary(Of VEFunctionsResult, List(Of VirtualMachine))
        ' An empty dictionary is returned for both Nothing and an empty list. Callers cannot
        ' distinguish the two.
        Dim alResults As New Generic.Dictionary(Of VEFunctionsResult, List(Of VirtualMachine))
        If VMList Is Nothing Then
            Return alResults
        End If
        Dim intReturn As VEFunctionsResult
        For Each actVM As VirtualMachine In VMList
            ' A reconnect is attempted only when the VM's server address differs from
            ' ConnectedAddress. Its Boolean result is ignored, so after a failed reconnect the
            ' call below still runs against whatever connection exists. This class never
            ' assigns ConnectedAddress, so this comparison depends on a derived connector
            ' keeping it current.
            If actVM.VMVirtualEnvironment.ServerAddress <> ConnectedAddress Then
                ConnectEnvironment(actVM.VMVirtualEnvironment)
            End If
            intReturn = GuestSystemReboot(actVM)
            ' ConnectionFailed is folded into Unknown, so the returned dictionary never has a
            ' ConnectionFailed key. A VM whose reconnect or call failed on the connection
            ' lands in the same Unknown group as VMs with any other unknown outcome.
            If intReturn = VEFunctionsResult.ConnectionFailed Then
                intReturn = VEFunctionsResult.Unknown
            End If
            If Not alResults.ContainsKey(intReturn) Then
                alResults.Add(intReturn, New List(Of VirtualMachine))
            End If
            ' Only outcomes that actually occurred get a key, and each VM goes into exactly
            ' one group. For example, three VMs with results Complete, ConnectionFailed and
            ' Complete give {Complete: 2 VMs, Unknown: 1 VM}. The group holds the object
            ' returned by Clone, not actVM itself.
            alResults(intReturn).Add(DirectCast(actVM.Clone, VirtualMachine))
        Next
        Return alResults
    End Function

    Public MustOverride Function GuestSystemShutdown(ByVal VMObject As VirtualMachine) As VEFunctionsResult

    Public MustOverride Function GuestSystemShutdown(ByVal VMObject As VirtualMachine, ByVal Asynchron As Boolean) As VEFunctionsResult

    Public Function GuestSystemShutdowns(ByVal VMList As List(Of VirtualMachine)) As Generic.Dictionary(Of VEFunctionsResult, List(Of VirtualMachine))
        Dim alResults As New Generic.Dictionary(Of VEFunctionsResult, List(Of VirtualMachine))
        If VMList Is Nothing Then
            Return alResults
        End If
        Dim intReturn As VEFunctionsResult
        For Each actVM As VirtualMachine In VMList
            If actVM.VMVirtualEnvironment.ServerAddress <> ConnectedAddress Then
                ConnectEnvironment(actVM.VMVirtualEnvironment)
            End If
            intReturn = GuestSystemShutdown(actVM)
            If intReturn = VEFunctionsResult.ConnectionFailed Then
                intReturn = VEFunctionsResult.Unknown
            End If
            If Not alResults.ContainsKey(intReturn) Then
                alResults.Add(intReturn, New List(Of VirtualMachine))
            End If
            alResults(intReturn).Add(DirectCast(actVM.Clone, VirtualMachine))
        Next
        Return alResults
    End Function

    Public MustOverride Function IsExistsVMOrTemplate(ByVal Name As String) As Boolean

    Public MustOverride Function MigrateVM(ByVal VMObject As VirtualMachine, ByVal Target As PropertiesToCommit) As Boolean

    Public Function MigrateVMs(ByVal VMList As List(Of VirtualMachine), ByVal Target As PropertiesToCommit) As Boolean
        If VMList Is Nothing Then Return False
        Dim blnReturnValue As Boolean
        For Each actVM As VirtualMachine In VMList
            If actVM.VMVirtualEnvironment.ServerAddress <> ConnectedAddress Then
                ConnectEnvironment(actVM.VMVirtualEnvironment)
            End If
            ' Every VM is migrated to the same Target.
            If MigrateVM(actVM, Target) Then
                blnReturnValue = True
            End If
        Next
        Return blnReturnValue
    End Function

    Public MustOverride Function PauseVM(ByVal VMObject As VirtualMachine) As VEFunctionsResult

    Public MustOverride Function PauseVM(ByVal VMObject As VirtualMachine, ByVal Asynchron As Boolean) As VEFunctionsResult

    Public Function PauseVMs(ByVal VMList As List(Of VirtualMachine)) As Generic.Dictionary(Of VEFunctionsResult, List(Of VirtualMachine))
        Dim alResults As New Generic.Dictionary(Of VEFunctionsResult, List(Of VirtualMachine))
        If VMList Is Nothing Then
            Return alResults
        End If
        Dim intReturn As VEFunctionsResult
        For Each actVM As VirtualMachine In VMList
            If actVM.VMVirtualEnvironment.ServerAddress <> ConnectedAddress Then
                ConnectEnvironment(actVM.VMVirtualEnvironment)
            End If
            intReturn = PauseVM(actVM)
            If intReturn = VEFunctionsResult.ConnectionFailed Then
                intReturn = VEFunctionsResult.Unknown
            End If
            If Not alResults.ContainsKey(intReturn) Then
                alResults.Add(intReturn, New List(Of VirtualMachine))
            End If
            alResults(intReturn).Add(DirectCast(actVM.Clone, VirtualMachine))
        Next
        Return alResults
    End Function

    ''' <summary>
    ''' checks if the given item exists with all its parents
    ''' </summary>
    ''' <param name="item"></param>
    ''' <param name="message">possible error text</param>
    ''' <returns></returns>
    Public MustOverride Function IsExistingItem(ByVal item As VEStructureItem, ByRef message As String) As Boolean
    ''' <summary>
    ''' checks if there is a StorageDrsRecommendation between the given VMs and datastore cluster
    ''' </summary>
    ''' <param name="virtualMachines"></param>
    ''' <param name="datastoreCluster"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function CanUseStorageDrsRecommendation(ByVal virtualMachines As List(Of VirtualMachine), ByVal datastoreCluster As VEStructureItem) As Boolean

    Public MustOverride Function ResetVM(ByVal VMObject As VirtualMachine) As VEFunctionsResult

    Public MustOverride Function ResetVM(ByVal VMObject As VirtualMachine, ByVal Asynchron As Boolean) As VEFunctionsResult

    Public Function ResetVMs(ByVal VMList As List(Of VirtualMachine)) As Generic.Dictionary(Of VEFunctionsResult, List(Of VirtualMachine))
        Dim alResults As New Generic.Dictionary(Of VEFunctionsResult, List(Of VirtualMachine))
        If VMList Is Nothing Then
            Return alResults
        End If
        Dim intReturn As VEFunctionsResult
        For Each actVM As VirtualMachine In VMList
            If actVM.VMVirtualEnvironment.ServerAddress <> ConnectedAddress Then
                ConnectEnvironment(actVM.VMVirtualEnvironment)
            End If
            intReturn = ResetVM(actVM)
            If intReturn = VEFunctionsResult.ConnectionFailed Then
                intReturn = VEFunctionsResult.Unknown
            End If
            If Not alResults.ContainsKey(intReturn) Then
                alResults.Add(intReturn, New List(Of VirtualMachine))
            End If
            alResults(intReturn).Add(DirectCast(actVM.Clone, VirtualMachine))
        Next
        Return alResults
    End Function

    Public MustOverride Overloads Function StartVM(ByVal VMObject As VirtualMachine, ByVal Asynchron As Boolean) As VEFunctionsResult

    Public Overloads Function StartVM(ByVal VMObject As VirtualMachine) As VEFunctionsResult
        ' The single-argument start defaults to asynchronous mode.
        Return StartVM(VMObject, True)
    End Function

    Public Function StartVMs(ByVal VMList As List(Of VirtualMachine)) As Generic.Dictionary(Of VEFunctionsResult, List(Of VirtualMachine))
        Dim alResults As New Generic.Dictionary(Of VEFunctionsResult, List(Of VirtualMachine))
        If VMList Is Nothing Then
            Return alResults
        End If
        Dim intReturn As VEFunctionsResult
        For Each actVM As VirtualMachine In VMList
            If actVM.VMVirtualEnvironment.ServerAddress <> ConnectedAddress Then
                ConnectEnvironment(actVM.VMVirtualEnvironment)
            End If
            ' This always passes Asynchron = True, so the result reflects triggering the
            ' start, not a finished power-on. The other batch methods call the single-argument
            ' overloads, whose mode the derived connector decides.
            intReturn = StartVM(actVM, True)
            If intReturn = VEFunctionsResult.ConnectionFailed Then
                intReturn = VEFunctionsResult.Unknown
            End If
            If Not alResults.ContainsKey(intReturn) Then
                alResults.Add(intReturn, New List(Of VirtualMachine))
            End If
            alResults(intReturn).Add(DirectCast(actVM.Clone, VirtualMachine))
        Next
        Return alResults
    End Function

    Public MustOverride Overloads Function StopVM(ByVal VMObject As VirtualMachine) As VEFunctionsResult

    Public MustOverride Overloads Function StopVM(ByVal VMObject As VirtualMachine, ByVal Asynchron As Boolean) As VEFunctionsResult

    Public Function StopVMs(ByVal VMList As List(Of VirtualMachine)) As Generic.Dictionary(Of VEFunctionsResult, List(Of VirtualMachine))
        Dim alResults As New Generic.Dictionary(Of VEFunctionsResult, List(Of VirtualMachine))
        If VMList Is Nothing Then
            Return alResults
        End If
        Dim intReturn As VEFunctionsResult
        For Each actVM As VirtualMachine In VMList
            If actVM.VMVirtualEnvironment.ServerAddress <> ConnectedAddress Then
                ConnectEnvironment(actVM.VMVirtualEnvironment)
            End If
            intReturn = StopVM(actVM)
            If intReturn = VEFunctionsResult.ConnectionFailed Then
                intReturn = VEFunctionsResult.Unknown
            End If
            If Not alResults.ContainsKey(intReturn) Then
                alResults.Add(intReturn, New List(Of VirtualMachine))
            End If
            alResults(intReturn).Add(DirectCast(actVM.Clone, VirtualMachine))
        Next
        Return alResults
    End Function

    Public MustOverride Sub StopThreads()

#Region "Private methods"
    Protected Sub EventCancelTaskComplete(ByVal TaskIdentifier As String)
        RaiseEvent CancelTaskComplete(TaskIdentifier)
    End Sub
    ''' <summary>
    ''' Shared events reach every subscriber regardless of which connector instance raised them.
    ''' Handlers attached to a shared event stay referenced until they are removed.
    ''' </summary>
    Protected Shared Sub EventCloneVMTaskComplete(ByVal VMCreated As VirtualMachine)
        RaiseEvent CloneVMTaskComplete(VMCreated)
    End Sub
    Protected Shared Sub EventCloneVMTaskIdentifier(ByVal TaskIdentifier As String)
        RaiseEvent CloneVMTaskIdentifier(TaskIdentifier)
    End Sub
    Protected Sub EventCreateVMTaskIdentifier(ByVal VirtualMachineName As String, ByVal TaskIdentifier As String)
        RaiseEvent CreateVMTaskIdentifier(VirtualMachineName, TaskIdentifier)
    End Sub
    Protected Shared Sub EventCreateVMTaskComplete(ByVal VMCreated As VirtualMachine)
        RaiseEvent CreateVMTaskComplete(VMCreated)
    End Sub
    Protected Sub EventPermissionMissing(ByVal PermissionName As String)
        RaiseEvent PermissionMissing(PermissionName)
    End Sub
    Protected Shared Sub EventObjectChildCount(ByVal ChildCount As Integer)
        RaiseEvent ObjectChildCount(ChildCount)
    End Sub
    Protected Shared Sub EventObjectChildDeleted(ByVal Identifier As String)
        RaiseEvent ObjectChildDeleted(Identifier)
    End Sub
    Protected Shared Sub EventRefreshChildProperties(ByVal VM As VirtualMachine)
        RaiseEvent RefreshChildProperties(VM)
    End Sub
    Protected Shared Sub EventRefreshVMPowerStatus(ByVal VM As VirtualMachine)
        RaiseEvent RefreshVMPowerStatus(VM)
    End Sub
    Protected Sub EventStepReadObjectChilds()
        RaiseEvent StepReadObjectChilds()
    End Sub
    Protected Sub EventCancelTaskErrorOccurred(ByVal ErrorMessage As String, ByVal TaskIdentifier As String)
        RaiseEvent CancelTaskErrorOccurred(ErrorMessage, TaskIdentifier)
    End Sub

    ''' <summary>
    ''' raise the create error event to a local object reference (frmMain)
    ''' </summary>
    ''' <param name="ErrorTitle">the error message title text</param>
    ''' <param name="ErrorMessage">the error message content
    ''' </param>
    ''' <param name="Identifier">the internal identifier for a virtual machine object
    ''' </param>
    ''' <param name="taskIdentifier">the string identifier for the related task</param>
    ''' <param name="environmentIdentifier">the string identifier for the related environment</param>
    ''' <remarks>
    ''' </remarks>
    Protected Shared Sub EventTaskErrorOccurred(ByVal ErrorTitle As String, ByVal ErrorMessage As String, ByVal Identifier As String, ByVal taskIdentifier As String, ByVal environmentIdentifier As String)
        RaiseEvent TaskErrorOccurred(ErrorTitle, ErrorMessage, Identifier, taskIdentifier, environmentIdentifier)
    End Sub
#End Region

    ''' <summary>
    ''' The base implementation does nothing and reports Complete. Without an override,
    ''' RepairVMs puts every VM in the Complete group.
    ''' </summary>
    Public Overridable Function RepairVM(ByVal VMObject As VirtualMachine) As VEFunctionsResult
        Return VEFunctionsResult.Complete
    End Function

    Public Function RepairVMs(ByVal VMList As List(Of VirtualMachine)) As Generic.Dictionary(Of VEFunctionsResult, List(Of VirtualMachine))
        Dim alResults As New Generic.Dictionary(Of VEFunctionsResult, List(Of VirtualMachine))
        If VMList Is Nothing Then
            Return alResults
        End If
        Dim intReturn As VEFunctionsResult
        For Each actVM As VirtualMachine In VMList
            If actVM.VMVirtualEnvironment.ServerAddress <> ConnectedAddress Then
                ConnectEnvironment(actVM.VMVirtualEnvironment)
            End If
            intReturn = RepairVM(actVM)
            If intReturn = VEFunctionsResult.ConnectionFailed Then
                intReturn = VEFunctionsResult.Unknown
            End If
            If Not alResults.ContainsKey(intReturn) Then
                alResults.Add(intReturn, New List(Of VirtualMachine))
            End If
            ' A VM is added to the group of its result even when RepairVM reported a failure.
            ' The dictionary groups VMs; it does not filter them.
            alResults(intReturn).Add(DirectCast(actVM.Clone, VirtualMachine))
        Next
        Return alResults
    End Function


#Region " IDisposable Support "

    ''' <summary>
    ''' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Cleanup has already run through Dispose(True), so the runtime is told not to run a
        ' finalizer for this object later.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

End Class
