#Region "Usings"

Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Management
Imports System.Management.Automation
Imports System.Text
Imports System.Threading
Imports prileno.vCCAPI.User
Imports prileno.selbeTixCommonLib.ExceptionHandler
Imports prileno.selbeTixCommonLib.SystemHelper
Imports prileno.selbeTixCommonLib.Logging
Imports prileno.vVE.DataAccess
Imports prileno.vVEDataAccessSQLServer
Imports prileno.WinCommonLib.Networking


#End Region

Namespace vVE.vMSH

    ''' <summary>
    ''' Connects the shared virtual-environment layer to an SCVMM server by building PowerShell
    ''' command text from resource templates, running it through a per-instance CPowershellHelper
    ''' and turning the returned PSObjects into VirtualMachine, VEStructureItem and TaskItemComplete
    ''' objects. Most public overrides first make sure the helper is connected through the inherited
    ''' ConnectEnvironment and then delegate to Shared …ViaPSHelper methods, which take the helper
    ''' as a parameter so the background monitor can reuse them over its own connections. Clone,
    ''' delete, repair and power operations return an SCVMM job ID; when s_bSendEvents is set, that
    ''' ID is queued in the Shared task list, which a single Shared BackgroundWorker polls until
    ''' each job ends. Finished jobs are handed to ProgressChanged, which raises the base-class
    ''' events and, for clones made with a network setup, runs a follow-up script stored in the
    ''' central database before monitoring resumes.
    ''' </summary>
    Public Class MSHEnvironment
        Inherits VEConnector
#Region "Private Constants"

        Private Const HOST_IDENTIFIER As String = "MICROSOFT HOSTING COMPUTER SYSTEM"

#End Region

#Region "Private Constants"

        Private Const DEBUG_VERBOSE_LOCAL As Boolean = False

#End Region

#Region "Private Shared Vars"

        ''' <summary>
        ''' Single monitoring worker shared by every instance of this class; StartMonitoringJob
        ''' creates it lazily, abandons and replaces it when its heartbeat goes stale, and
        ''' RunWorkerCompleted asks for a restart while tasks remain in m_lstTasks.
        ''' </summary>
        Private Shared m_bgwMonitoringJob As BackgroundWorker
        ''' <summary>
        ''' Time of the worker's most recent progress report, written in ProgressChanged;
        ''' StartMonitoringJob treats a busy worker whose heartbeat is more than 30 seconds old as
        ''' stuck and replaces it.
        ''' </summary>
        Private Shared m_Heartbeat As DateTime
        ''' <summary>
        ''' Cached resource managers behind MSHResources and MainResources, each created on first
        ''' read and shared by all instances, including the Shared error translation and monitoring
        ''' code.
        ''' </summary>
        Private Shared m_resMSH As System.Resources.ResourceManager
        Private Shared m_resMain As System.Resources.ResourceManager
        ''' <summary>
        ''' Pending SCVMM jobs shared across instances and threads; additions, the worker's snapshot
        ''' copy and removals all run under SyncLock on the list itself, and the worker's loop keeps
        ''' going for as long as it is non-empty.
        ''' </summary>
        Private Shared m_lstTasks As List(Of TaskEntry)

#End Region

#Region "Private Vars"

        Private m_objScope As ManagementScope
        Private m_objSearcher As ManagementObjectSearcher
        ''' <summary>
        ''' Connection used by all instance methods; created by CheckEnvironmentSettings or
        ''' ConnectTheEnvironment and re-initialised with Init only when the connection data
        ''' changed, so an existing runspace is otherwise kept and reused.
        ''' </summary>
        Private m_PowerShellHelper As CPowershellHelper
        ''' <summary>
        ''' Copy of m_clsEnvironment taken when a connection was set up; because m_clsEnvironment
        ''' itself is overwritten with every call, comparing new credentials against this snapshot
        ''' is what detects a change from the data the helper was initialised with.
        ''' </summary>
        Private m_ConnectedEnvironment As VirtualEnvironment

#End Region

#Region "Public Overrides"

        ''' <summary>
        ''' Also used by GetTaskStatus to name the environment type in the connection error text it
        ''' returns.
        ''' </summary>
        Public Overrides ReadOnly Property MyType() As VirtualEnvironmentType
            Get
                Return VirtualEnvironmentType.Microsoft
            End Get
        End Property

#End Region

#Region "Properties"

        ''' <summary>
        ''' Loaded from the vVEResources assembly on first read; the setter lets callers substitute
        ''' another ResourceManager, and setting it to Nothing makes the next read load the default
        ''' table again.
        ''' </summary>
        Public Shared Property MSHResources As System.Resources.ResourceManager
            Get
                If (m_resMSH Is Nothing) Then
                    m_resMSH = New System.Resources.ResourceManager("prileno.vVEResources.MSHStringResources", System.Reflection.Assembly.Load("vVEResources"))
                End If

                Return m_resMSH
            End Get

            Set(ByVal value As System.Resources.ResourceManager)
                m_resMSH = value
            End Set
        End Property

        ''' <summary>
        ''' Same lazy pattern as MSHResources for the main string table; being Friend, only this
        ''' assembly can replace it.
        ''' </summary>
        Friend Shared Property MainResources As System.Resources.ResourceManager
            Get
                If (m_resMain Is Nothing) Then
                    m_resMain = New System.Resources.ResourceManager("prileno.vVEResources.MainStringResources", System.Reflection.Assembly.Load("vVEResources"))
                End If

                Return m_resMain
            End Get

            Set(ByVal value As System.Resources.ResourceManager)
                m_resMain = value
            End Set
        End Property

#End Region

#Region "Types"

        ''' <summary>
        ''' Member names joined with commas form the Select list of the *_Select command templates,
        ''' e.g. "Name,ComputerName,Location,…". Every property SetVMProperties reads without a
        ''' presence check must appear here, otherwise the selected object lacks it and reading its
        ''' Value fails.
        ''' </summary>
        Private Enum VMProperties
            Name
            ComputerName
            Location
            ID
            VMId
            Description
            VirtualNetworkAdapters
            Status
            HostName
            HostId
            HostType
            HasVMAdditions
            VMAddition
            TotalSize
            Memory
            PerfMemory
            CPUCount
            OperatingSystem
        End Enum

        ''' <summary>
        ''' Full list of SCVMM virtual machine property names; CloneVM uses the Name and ID members
        ''' via ToString as property keys on the source PSObject, so renaming either member breaks
        ''' that lookup.
        ''' </summary>
        Private Enum VMPropertiesAll
            VMCPath
            MarkedAsTemplate
            OwnerSid
            VMId
            VMResourceGroup
            VMConfigResource
            VMConfigResourceStatus
            VMResource
            VMResourceStatus
            DiskResources
            UnsupportedReason
            RefresherErrors
            VirtualMachineState
            HostGroupPath
            TotalSize
            MemoryAssignedMB
            MemoryAvailablePercentage
            DynamicMemoryDemandMB
            DynamicMemoryStatus
            AllocatedGPU
            HasPassthroughDisk
            Status
            HasSavedState
            StatusString
            StartAction
            StopAction
            RunGuestAccount
            DelayStart
            CPUUtilization
            PerfCPUUtilization
            PerfMemory
            PerfDiskBytesRead
            PerfDiskBytesWrite
            PerfNetworkBytesRead
            PerfNetworkBytesWrite
            VirtualizationPlatform
            ComputerNameString
            CreationSource
            IsUndergoingLiveMigration
            SourceObjectType
            OperatingSystemShutdownEnabled
            TimeSynchronizationEnabled
            DataExchangeEnabled
            HeartbeatEnabled
            BackupEnabled
            ExcludeFromPRO
            FailedJobID
            CheckpointLocation
            SelfServiceUserRole
            PassThroughDisks
            ComputerTier
            UpgradeDomain
            SCApplications
            LastRestoredVMCheckpoint
            ComplianceStatus
            IsFaultTolerant
            DeploymentErrorInfo
            ServiceDeploymentErrorMessage
            DeploymentState
            TieredPerfData
            Location
            CreationTime
            OperatingSystem
            HasVMAdditions
            VMAddition
            NumLockEnabled
            CPUCount
            IsHighlyAvailable
            LimitCPUFunctionality
            LimitCPUForMigration
            Memory
            DynamicMemoryEnabled
            DynamicMemoryMaximumMB
            DynamicMemoryBufferPercentage
            MemoryWeight
            VirtualVideoAdapterEnabled
            MonitorMaximumCount
            MonitorResolutionMaximum
            BootOrder
            ComputerName
            UseHardwareAssistedVirtualization
            SANStatus
            CostCenter
            QuotaPoint
            IsTagEmpty
            Tag
            CustomProperties
            CustomProperty
            UndoDisksEnabled
            CPUType
            ExpectedCPUUtilization
            DiskIO
            NetworkUtilization
            RelativeWeight
            CPUReserve
            CPUMax
            VirtualDVDDrives
            VirtualHardDisks
            VirtualDiskDrives
            ShareSCSIBus
            VirtualNetworkAdapters
            VirtualFloppyDrive
            VirtualCOMPorts
            VirtualSCSIAdapters
            CapabilityProfile
            CapabilityProfileCompatibilityState
            VMCheckpoints
            HostId
            HostType
            HostName
            VMHost
            LibraryServer
            Cloud
            LibraryGroup
            GrantedToList
            UserRoleID
            UserRole
            Owner
            ObjectType
            Accessibility
            Name
            IsViewOnly
            Description
            AddedTime
            ModifiedTime
            Enabled
            MostRecentTask
            ServerConnection
            ID
            MarkedForDeletion
            IsFullyCached
            ServicingWindows
        End Enum

        ''' <summary>
        ''' Operations understood by RequestStateChangeViaPSHelper, which maps each one to a command
        ''' template, a required current power state and the power state a synchronous call waits
        ''' for.
        ''' </summary>
        Private Enum VMRequestedStateChange
            ShutdownVM
            PowerOnVM
            PowerOffVM
            PauseVM
            ResumeVM
            ResetVM
            RebootVM
            SaveStateVM
            DiscardSavedStateVM
        End Enum

        ''' <summary>
        ''' Member names, via ToString, are the property keys read from each entry of a host's
        ''' DiskVolumes list in GetEnvironmentInfrastructure; Name, ID, Capacity and FreeSpace are
        ''' read without presence checks.
        ''' </summary>
        Private Enum DiskVolumeProperties
            Name
            ID
            Capacity
            FreeSpace
            MountPoints
            VolumeLabel
        End Enum

        Private Enum VirtualCOMPortProperties
            PortNumber
            Connection
            HostPort
            VMHostCOMPort
            WaitForModem
            TextFile
            NamedPipe
            Name
            ServerConnection
            ID
            IsViewOnly
            ObjectType
            MarkedForDeletion
            IsFullyCached
        End Enum

        Private Enum VirtualSCSIAdapterProperties
            AdapterID
            Bus
            [Shared]
            SCSIControllerType
            ObjectType
            Accessibility
            Name
            IsViewOnly
            Description
            Enabled
            MostRecentTask
            ID
            MarkedForDeletion
            IsFullyCached
        End Enum

        Private Enum VirtualDVDDriveProperties
            Connection
            ISO
            HostDrive
            BusType
            Bus
            LUN
            ISOLinked
            ObjectType
            Accessibility
            Name
            IsViewOnly
            Description
            AddedTime
            ModifiedTime
            Enabled
            MostRecentTask
            ServerConnection
            ID
            MarkedForDeletion
            IsFullyCached
        End Enum

        ''' <summary>
        ''' Member names, via ToString, are the property keys read from each host object in
        ''' GetEnvironmentInfrastructure; Name, ID, VirtualizationPlatform, VMPaths, VMHostGroup,
        ''' DiskVolumes and both storage capacities are read without presence checks, so a host
        ''' object missing one of them ends the whole infrastructure read with an exception.
        ''' </summary>
        Private Enum HostProperties
            Name
            ID
            Description
            VirtualizationPlatform
            VMPaths
            VMHostGroup
            DiskVolumes
            TotalStorageCapacity
            AvailableStorageCapacity
            UsedStorageCapacity
        End Enum
        ''' <summary>
        ''' Name and ID build each library server item and the name-to-ID map through which library
        ''' shares are later attached to their server.
        ''' </summary>
        Private Enum LibraryServerProperties
            Name
            ID
            Description
        End Enum

        ''' <summary>
        ''' Keys read from each library share; the LibraryServer value must equal a library server's
        ''' Name for the share to be attached, and Path only feeds the display name.
        ''' </summary>
        Private Enum LibraryShareProperties
            Name
            ID
            Path
            LibraryServer
            Description
        End Enum

        ''' <summary>
        ''' Byte-backed, so every value must stay within 0 to 255; the members form one block
        ''' numbered from 0 and a second block numbered from 100.
        ''' </summary>
        Private Enum SummaryInformations As Byte
            Name = 0
            ElementName = 1
            CreationTime = 2
            Notes = 3
            NumberOfProcessors = 4
            EnabledState = 100
            ProcessorLoad = 101
            ProcessorLoadHistory = 102
            MemoryUsage = 103
            HeartBeat = 104
            UpTime = 105
            GuestOperatingSystem = 106
            Snapshots = 107
            AsynchronousTasks = 108
            HealthState = 109
            OperationalStatus = 110
            StatusDescriptions = 111
        End Enum

#End Region

#Region "Not supported VE Functions"

        '=============================================================================================
        ' Protected Property NotSupportedVEFunctions
        '=============================================================================================

        Public Overrides ReadOnly Property NotSupportedVEFunctions() As List(Of VEFunctions)
            Get
                ' m_lstNoSupFunctions comes from the base class; the list is built once on first
                ' read with eleven entries and the same instance is returned afterwards, so a
                ' caller that modifies it changes what later reads see.
                If (m_lstNoSupFunctions Is Nothing) Then
                    m_lstNoSupFunctions = New List(Of VEFunctions)
                    m_lstNoSupFunctions.Add(VEFunctions.ChangeNetworkConnectionState)
                    m_lstNoSupFunctions.Add(VEFunctions.ConvertTemplateInVM)
                    m_lstNoSupFunctions.Add(VEFunctions.CloneToTemplate)
                    m_lstNoSupFunctions.Add(VEFunctions.ConnectDisconnectDeviceVM)
                    m_lstNoSupFunctions.Add(VEFunctions.Migrate)
                    m_lstNoSupFunctions.Add(VEFunctions.NetworkConfiguration)
                    m_lstNoSupFunctions.Add(VEFunctions.ResumeVM)
                    m_lstNoSupFunctions.Add(VEFunctions.RollbackVM)
                    m_lstNoSupFunctions.Add(VEFunctions.SaveStateVM)
                    m_lstNoSupFunctions.Add(VEFunctions.SetVMNetwork)
                    m_lstNoSupFunctions.Add(VEFunctions.StorageDrsRecommendations)
                End If

                Return m_lstNoSupFunctions
            End Get
        End Property

#End Region

#Region "Public Methods"

        Shared Sub New()
        End Sub

        'C'tor for the object
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal HostClass As VirtualEnvironment)
            MyBase.New(HostClass)
        End Sub

        ''' <summary>
        ''' Stores the given connection data in m_clsEnvironment and prepares a PowerShell runspace
        ''' pool for it. The data counts as changed unless it equals both m_clsEnvironment and the
        ''' last snapshot; a change re-initialises an existing helper through Init. The runspace
        ''' pool is opened when the helper was just created or reports PowerShell unavailable. The
        ''' method returns True whenever it completes without an exception.
        ''' </summary>
        Public Overrides Function CheckEnvironmentSettings(ByVal Host As String, ByVal Username As String, ByVal Password As String, ByVal Port As Integer) As Boolean
            Dim bPowerShellAvailable As Boolean = False
            Dim bConnectionHasChanged As Boolean = False

            ' Username and Password are replaced together, so a Password supplied with an empty
            ' Username is ignored in favour of the stored one.
            If (String.IsNullOrEmpty(Username)) Then
                Username = m_clsEnvironment.Username
                Password = m_clsEnvironment.Password
            End If

            '---------------------------------------------------------------------------------------------
            ' Workflow:
            ' Check if the connection has changed, then if a connection was made, check if there is 
            ' any PowerShell-Runspace active. After that, check the correctness of the connection-data.
            ' If the connection has changed, a new PowerShell connection will be established.
            '---------------------------------------------------------------------------------------------

            If (m_clsEnvironment.ServerAddress = Host AndAlso
                m_clsEnvironment.Username = Username AndAlso
                m_clsEnvironment.Password = Password AndAlso
                m_clsEnvironment.Port = Port) Then
                ' Matching m_clsEnvironment is not enough: without a snapshot there has never been
                ' a connection from this instance, so that case also counts as a change.
                If (Not m_ConnectedEnvironment Is Nothing) Then
                    If (m_ConnectedEnvironment.ServerAddress = Host AndAlso
                        m_ConnectedEnvironment.Username = Username AndAlso
                        m_ConnectedEnvironment.Password = Password AndAlso
                        m_ConnectedEnvironment.Port = Port) Then
                        ' nothing to do 
                    Else
                        bConnectionHasChanged = True
                    End If
                Else
                    bConnectionHasChanged = True
                End If
            Else
                bConnectionHasChanged = True
            End If

            ' The new values are written before the snapshot is copied, so m_ConnectedEnvironment
            ' matches exactly the data the helper is created or re-initialised with below.
            With m_clsEnvironment
                .Password = Password
                .Username = Username
                .ServerAddress = Host
                .Port = Port
            End With

            ' The given data could be different from the connected data, therefore copy the connected 
            ' environment-data and compare them to the given data.
            m_ConnectedEnvironment = m_clsEnvironment.Copy()

            ' A freshly constructed helper skips the availability check, which leaves
            ' bPowerShellAvailable False and so always leads to OpenRunspacePool below; an
            ' existing helper only opens the pool when IsPowerShellAvailable reports False.
            If (m_PowerShellHelper Is Nothing) Then
                m_PowerShellHelper = New CPowershellHelper(m_clsEnvironment)
            Else
                If bConnectionHasChanged Then
                    m_PowerShellHelper.Init(m_clsEnvironment)
                End If

                If m_PowerShellHelper.IsPowerShellAvailable() Then
                    bPowerShellAvailable = True
                End If
            End If

            If Not bPowerShellAvailable Then
                m_PowerShellHelper.OpenRunspacePool()
            End If

            Return True
        End Function


        ''' <summary>
        ''' Clones a powered-off VM or a template into a new VM on Sources.Host by building two
        ''' scripts: PSC_NewVM creates the machine and returns its job, PSC_SetVM rebuilds the
        ''' network adapters. PSC_NewVM runs immediately; PSC_SetVM, present only when networks were
        ''' given, is stored in the central database and run by ProgressChanged once the create job
        ''' has succeeded. The job ID comes back through CloneTaskIdentifier and is queued for
        ''' monitoring when events are enabled. Exceptions from the create command are rethrown with
        ''' a readable SCVMM message.
        ''' </summary>
        Public Overrides Function CloneVM(ByVal Sources As PropertiesToCommit, ByRef CloneTaskIdentifier As String) As CloneCreateResults
            Dim vmToClone As VirtualMachine
            Dim PSC_NewVM As Text.StringBuilder
            Dim PSC_SetVM As Text.StringBuilder

            ' CreatedVMId is passed to the create template, while CreatedVMTempId is a second,
            ' independent GUID that only the adapter templates of the follow-up script receive.
            Dim NewVMGuid As Guid = Guid.NewGuid()
            Dim CreatedVMId As String = NewVMGuid.ToString()
            Dim CreatedVMTempId As String = Guid.NewGuid.ToString 'to set parameter with powershell Set-SCVirtualMachine 
            Dim VMorTemplateObject As PSObject


            '--------------------------------------------------------------------------
            ' Becomes a VirtualMachine object, since there is no VMTemplate class
            '--------------------------------------------------------------------------
            vmToClone = GetVirtualMachineOrTemplate(Sources.VirtualMachineItem.Identifier, True)

            ' SourceVMMissing covers a failed connection as well as an unknown identifier, because
            ' GetVirtualMachineOrTemplate returns Nothing in both cases; the lookup tries VMs
            ' before templates and IsTemplate records which one was found.
            If vmToClone Is Nothing Then
                Return CloneCreateResults.SourceVMMissing
            End If


            PSC_NewVM = New Text.StringBuilder
            PSC_SetVM = New Text.StringBuilder

            ' VEObject holds the PSObject SetVMProperties was built from; its Name property
            ' identifies a template and its ID property a VM in the lookups below.
            VMorTemplateObject = TryCast(vmToClone.VEObject, PSObject)

            ' Paused, Suspended, Unknown and Failed sources are rejected exactly like PowerOn;
            ' only PowerOff passes, and nothing is sent to SCVMM before this check.
            If Not vmToClone.IsTemplate Then
                ' A source VM must be powered off before it can be cloned
                Select Case vmToClone.PowerStatus
                    Case PowerState.PowerOff
                        'OK

                    Case Else
                        Return CloneCreateResults.WrongPowerState
                End Select
            Else
                'for clone template to VM there is no need to check the templates state, templates are always powered off
            End If

            ' The host lookup is emitted first in the script, ahead of the source lookup and the
            ' create command that follow.
            PSC_NewVM.AppendFormat(My.Resources.PSSC_Get_Host_In_Variable, Sources.Host.Name)
            PSC_NewVM.AppendLine()

            ' Templates are looked up by their escaped name and VMs by ID; the user-supplied name,
            ' description and file path are escaped for single-quoted PowerShell strings because
            ' they are formatted straight into the script text.
            If vmToClone.IsTemplate Then

                ' get template
                PSC_NewVM.AppendFormat(My.Resources.PSSC_Get_Template_ByName_In_Variable, EscapePSSingleQuoted(VMorTemplateObject.Properties(VMPropertiesAll.Name.ToString()).Value.ToString()))
                PSC_NewVM.AppendLine()

                ' create VM from template
                PSC_NewVM.AppendFormat(My.Resources.PSSC_New_VirtualMachineFromTemplate, CreatedVMId, EscapePSSingleQuoted(Sources.VMName), EscapePSSingleQuoted(Sources.VMDescription), EscapePSSingleQuoted(Sources.SCVMMFilePath))
            Else
                ' get VM
                PSC_NewVM.AppendFormat(My.Resources.PSSC_Get_VM_ByID_In_Variable, VMorTemplateObject.Properties(VMPropertiesAll.ID.ToString()).Value.ToString())
                PSC_NewVM.AppendLine()

                ' create VM from source VM
                PSC_NewVM.AppendFormat(My.Resources.PSSC_New_VirtualMachineFromVM, CreatedVMId, EscapePSSingleQuoted(Sources.VMName), EscapePSSingleQuoted(Sources.VMDescription), EscapePSSingleQuoted(Sources.SCVMMFilePath))
            End If

            ' set network adapters
            If Not Sources.Networks Is Nothing AndAlso Sources.Networks.Count > 0 Then
                ' Both lines are appended unformatted, so any {0} placeholder they contain remains
                ' in the stored script and is filled with the new VM's identifier when
                ' ProgressChanged formats the follow-up before running it.
                PSC_SetVM.AppendLine(My.Resources.PSSC_Get_VLANParam)
                PSC_SetVM.AppendLine(My.Resources.PSSC_Get_VM_ByID_In_Variable)

                ' first, remove all network adapters
                PSC_SetVM.AppendFormat(My.Resources.PSSC_RemoveAll_VirtualNetworkAdapter_By_VM, CreatedVMTempId)
                PSC_SetVM.AppendLine()

                ' then, add network adapters configured by user
                PSC_SetVM.AppendFormat(My.Resources.PSSC_New_NetworkAdapter_Header, CreatedVMTempId)
                PSC_SetVM.AppendLine()

                For Each networkAdapter As KeyValuePair(Of Integer, NetworkAdapterOptions) In Sources.Networks
                    ' Workaround for the SCVMM powershell cmdlet: In the command for every networkadapter we can set just
                    ' one VLan and one static IP Address, but there is no way to set for example 2 VLans for one networkadapter
                    ' or allow all vlans for a trunkadapter. So we need to set it all inside the SCVMM settings.

                    Dim netCommand As String

                    ' Only adapters that connect at power on get a logical network lookup by the
                    ' network's identifier; the same flag later adds the logical-network parameter
                    ' and selects the Connected template instead of the NotConnected one.
                    If networkAdapter.Value.ConnectAtPowerOn Then
                        PSC_SetVM.AppendFormat(My.Resources.PSSC_Get_LogicalNetworkByID_In_Variable, networkAdapter.Value.Network.Identifier)
                        PSC_SetVM.AppendLine()
                    End If

                    ' A MAC address is fixed only when UseMACAddress is set and the address is
                    ' non-empty; otherwise the adapter is written as dynamic. Example:
                    ' UseMACAddress True with an empty MACAddress gives "dynamic", while
                    ' UseMACAddress True with a value gives "static" followed by a MACAddress
                    ' line.
                    If networkAdapter.Value.UseMACAddress AndAlso Not String.IsNullOrEmpty(networkAdapter.Value.MACAddress) Then
                        netCommand = """static""" & Environment.NewLine & "MACAddress =""" & networkAdapter.Value.MACAddress & """"
                    Else
                        netCommand = """dynamic"""
                    End If

                    ' Only HyperVLegacy selects the legacy adapter parameter; every other
                    ' AdapterType value, including None, gets the HyperV parameter.
                    If networkAdapter.Value.AdapterType = NetworkControllerTypes.HyperVLegacy Then
                        netCommand &= Environment.NewLine & My.Resources.PSSC_New_NetworkAdapter_HyperVLegacy
                    Else
                        netCommand &= Environment.NewLine & My.Resources.PSSC_New_NetworkAdapter_HyperV
                    End If

                    If networkAdapter.Value.ConnectAtPowerOn Then
                        netCommand &= Environment.NewLine & My.Resources.PSSC_New_NetworkAdapter_LogicalNetwork
                        PSC_SetVM.AppendFormat(My.Resources.PSSC_New_NetworkAdapter_Connected, netCommand)
                    Else
                        PSC_SetVM.AppendFormat(My.Resources.PSSC_New_NetworkAdapter_NotConnected, netCommand)
                    End If
                    PSC_SetVM.AppendLine()
                Next

                ' save changes (power on is controlled in the Set-SCVirtualMachine command)
                PSC_SetVM.AppendFormat(My.Resources.PSSC_Set_SCVirtualMachine_By_VM, CreatedVMTempId)

                PSC_SetVM.AppendLine()
                PSC_SetVM.AppendLine("Return $Job")

            Else
                ' power on machine (control it in new-SCVirtualMachine command)
                If Sources.PowerOn Then
                    ' -StartVM is appended only on the path without networks; when networks are
                    ' given, Sources.PowerOn is not read here, and after the follow-up job
                    ' ProgressChanged decides on starting the VM from the TemplatePowerOnByCreate
                    ' setting.
                    PSC_NewVM.Append(" -StartVM")
                End If
            End If
            ' The create command is closed and the job object is returned, so the last PSObject in
            ' the output is the one carrying the job ID.
            PSC_NewVM.AppendLine()
            PSC_NewVM.AppendLine("Return $Job")

            ' create VM asynchronously 
            If m_PowerShellHelper Is Nothing OrElse Not m_PowerShellHelper.IsPowerShellAvailable Then
                If Not ConnectEnvironment() Then
                    Return CloneCreateResults.ErrorOccurred
                End If
            End If

            Dim CloneErrors As New List(Of Exception)
            Dim taskObjects As Collection(Of PSObject) = Nothing

            ' Failures are collected with the message translated by GetReadableSCVMMError and the
            ' original kept as inner exception; they are rethrown below only after an attempt to
            ' read the task ID.
            Try
                taskObjects = m_PowerShellHelper.ExecuteCommand(PSC_NewVM.ToString, False)

            Catch ex As Exception
                CloneErrors.Add(New Exception(GetReadableSCVMMError(ex.Message), ex))
            End Try

            If Not taskObjects Is Nothing AndAlso taskObjects.Count > 0 Then
                Try
                    ' The job is taken from the last PSObject returned, matching the closing
                    ' Return $Job; a missing ID property makes this fail and the empty catch
                    ' leaves CloneTaskIdentifier unchanged.
                    CloneTaskIdentifier = taskObjects.Item(taskObjects.Count() - 1).Properties.Item("ID").Value.ToString()

                Catch ex As Exception
                End Try
            End If

            ' The first collected error is thrown; when exactly two were collected, the second is
            ' logged with the ErrorCloneVMOrTemplate text before that.
            If CloneErrors.Count > 0 Then
                If CloneErrors.Count = 2 Then
                    selbeTixException.LogError(selbeTixExceptionType.eGeneralError, CloneErrors(1), selbeTixExceptionSource.eVirtualEnvironment, MainResources.GetString("ErrorCloneVMOrTemplate"), False)
                End If
                Throw CloneErrors(0)
            End If

            ' Without output or without a task ID the method reports ErrorOccurred rather than
            ' Complete, and nothing is stored or monitored.
            If Not taskObjects Is Nothing AndAlso Not String.IsNullOrEmpty(CloneTaskIdentifier) Then
                Dim IsHypervisor As Boolean
                Dim vcCentralDB As IDataAccess

                ' A follow-up script exists only when networks were supplied, so this flag is what
                ' switches both the database write and the success handling to StartFollowUp.
                IsHypervisor = PSC_SetVM.Length > 0

                If IsHypervisor Then
                    ' The script is stored under the tree node ID, which the TaskEntry below also
                    ' carries as the DB index, so ProgressChanged finds it again through the VM's
                    ' DBIndex; clearing the follow-up ID makes that handler run this script
                    ' instead of resuming an earlier follow-up job.
                    vcCentralDB = VEDataAccessFactorySQL.GetInstance.GetDataAccess

                    Try
                        vcCentralDB.SetSetting(Sources.TreenodeItemID, VirtualEnvironmentType.Microsoft, VESettings.ClientServerCreateTaskFollowUpScript, PSC_SetVM.ToString, selbeTixUser.GetUserIdentity.FullName)

                        vcCentralDB.SetSetting(Sources.TreenodeItemID, VirtualEnvironmentType.Microsoft, VESettings.ClientServerCreateTaskFollowUpID, String.Empty, selbeTixUser.GetUserIdentity.FullName)

                    Finally
                        If Not vcCentralDB Is Nothing Then
                            vcCentralDB.Dispose()
                        End If
                    End Try
                End If

                ' Monitoring and the task-identifier event only happen when events are enabled;
                ' otherwise the caller gets the job ID and must follow it itself, for example
                ' through GetTaskStatus.
                If VEConnector.s_bSendEvents Then
                    EventCloneVMTaskIdentifier(CloneTaskIdentifier)

                    Dim SuccessEvent As TaskSuccessEvent = TaskSuccessEvent.SendVMPropertiesAfterClone
                    If IsHypervisor Then
                        SuccessEvent = TaskSuccessEvent.StartFollowUp
                    End If

                    ' The task's VM identifier is the tree node ID as text, because the new VM's
                    ' SCVMM ID is unknown until the job ends; on success the monitor reads the VM
                    ' through the job's ResultObjectID or, failing that, by Sources.VMName.
                    StartMonitoringJob(New TaskEntry(CloneTaskIdentifier, Sources.TreenodeItemID.ToString, Sources.VMName, Sources.TreenodeItemID, m_clsEnvironment, SuccessEvent))
                End If

                Return CloneCreateResults.Complete
            Else
                ' the task failed or timed out
                Return CloneCreateResults.ErrorOccurred
            End If
        End Function

        ''' <summary>
        '''     Connect the environment using the specified connection data.
        ''' </summary>
        ''' <param name="EnvironmentAddress"></param>
        ''' <param name="Username"></param>
        ''' <param name="Password"></param>
        ''' <param name="Port"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Overrides Function ConnectTheEnvironment(ByVal EnvironmentAddress As String, ByVal Username As String, ByVal Password As String, ByVal Port As Integer) As Boolean
            ' Unlike CheckEnvironmentSettings, an empty Username always counts as a change, and
            ' the snapshot is refreshed only on a change. The result is True or an exception: a
            ' False from PrepareForSCVMM is thrown with the ErrorPowerShellConnect text naming the
            ' address.
            Dim bConnectionHasChanged As Boolean = False

            '---------------------------------------------------------------------------------------------
            ' Workflow:
            ' Check if the connection has changed, then if a connection was made, check if there is 
            ' any PowerShell-Runspace active. After that, check the correctness of the connection-data.
            ' If the connection has changed, a new PowerShell connection will be established.
            '---------------------------------------------------------------------------------------------

            With m_clsEnvironment
                ' A non-empty Username is compared first with m_clsEnvironment and then with the
                ' snapshot; any mismatch in address, username, password or port marks the
                ' connection as changed.
                If Not Username.Length = 0 Then
                    If Not (.ServerAddress = EnvironmentAddress AndAlso
                        .Username = Username AndAlso
                        .Password = Password AndAlso
                        .Port = Port) Then

                        bConnectionHasChanged = True
                    Else
                        If Not m_ConnectedEnvironment Is Nothing Then
                            If Not (m_ConnectedEnvironment.ServerAddress = EnvironmentAddress AndAlso
                                m_ConnectedEnvironment.Username = Username AndAlso
                                m_ConnectedEnvironment.Password = Password AndAlso
                                m_ConnectedEnvironment.Port = Port) Then

                                bConnectionHasChanged = True
                            End If
                        Else
                            bConnectionHasChanged = True
                        End If
                    End If
                Else
                    bConnectionHasChanged = True
                End If

                ' The fallback to stored credentials happens after the comparison, so a call with
                ' an empty Username re-initialises the helper with those stored credentials.
                If String.IsNullOrEmpty(Username) Then
                    Username = m_clsEnvironment.Username
                    Password = m_clsEnvironment.Password
                End If
                .Password = Password
                .Username = Username
                .ServerAddress = EnvironmentAddress
                .Port = Port

            End With


            ' The given data could be different from the connected data, therefore we copy here the connected 
            ' environment-data and compare them to the given data.
            If bConnectionHasChanged Then
                m_ConnectedEnvironment = m_clsEnvironment.Copy()
            End If

            ' An existing helper keeps its runspace unless the connection data changed; a new
            ' helper is always created with the current m_clsEnvironment.
            If m_PowerShellHelper Is Nothing Then
                m_PowerShellHelper = New CPowershellHelper(m_clsEnvironment)
            Else
                If bConnectionHasChanged Then
                    m_PowerShellHelper.Init(m_clsEnvironment)
                End If
            End If

            ' Callers see either the ErrorPowerShellConnect message or whatever exception
            ' PrepareForSCVMM itself raised; nothing below runs in either case.
            Try
                ' The command $scvmmserver=Get-scvmmserver is not necessary here, because it is already covered
                ' by the PowerShell helper
                If Not m_PowerShellHelper.PrepareForSCVMM Then
                    Throw New Exception(String.Format(MSHResources.GetString("ErrorPowerShellConnect"), EnvironmentAddress))
                End If

            Catch ex As Exception
                Throw ex
            End Try

            ' ConnectedAddress is set last and any error from it is ignored, so it never changes
            ' the True result.
            Try
                ConnectedAddress = EnvironmentAddress

            Catch ex As Exception
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Deletes a VM or template found by Identifier, or by Name when Identifier is empty; a
        ''' running VM is stopped first within the same script. Returns False when nothing is found
        ''' or the connection fails, and True once the command has run, whatever the SCVMM job later
        ''' does; when events are enabled the job is monitored with NotifyDeleted.
        ''' </summary>
        Public Overrides Function DeleteVM(ByVal VMObject As VirtualMachine) As Boolean
            Dim vmToDelete As VirtualMachine = Nothing
            ' Select Case True takes the first branch that holds, so Identifier wins when both are
            ' set; with both empty vmToDelete stays Nothing and the method returns False.
            Select Case True
                Case Not String.IsNullOrEmpty(VMObject.Identifier)
                    vmToDelete = GetVirtualMachineOrTemplate(VMObject.Identifier, False)

                Case Not String.IsNullOrEmpty(VMObject.Name)
                    vmToDelete = GetVirtualMachineOrTemplateByName(VMObject.Name, False)
            End Select

            If vmToDelete Is Nothing Then
                ' VM(C)/VM(E) does not exist (i.g. deleted in VC)!
                Return False
            End If

            If m_PowerShellHelper Is Nothing OrElse Not m_PowerShellHelper.IsPowerShellAvailable Then
                If Not ConnectEnvironment() Then
                    Return False
                End If
            End If

            Dim PSC_DeleteVM As New System.Text.StringBuilder
            ' Only PowerOn triggers the stop; paused, saved or otherwise non-running machines go
            ' straight to removal.
            Select Case vmToDelete.PowerStatus
                Case PowerState.PowerOn
                    PSC_DeleteVM.AppendFormat(My.Resources.PSSC_Get_VM_ByID, vmToDelete.Identifier)
                    PSC_DeleteVM.Append("|")
                    PSC_DeleteVM.AppendLine("Stop-VM -ErrorAction Stop -RunAsynchronously -jobvariable job")
                    ' The stop runs asynchronously into $Job, and the wait template is filled with
                    ' that variable so the removal line follows the wait on the stop job.
                    PSC_DeleteVM.AppendFormat(My.Resources.PSSC_WaitForJob_ByID, "$Job", 10, 1)
                    PSC_DeleteVM.AppendLine()
            End Select

            If vmToDelete.IsTemplate Then
                PSC_DeleteVM.AppendFormat(My.Resources.PSSC_Remove_TemplateAsynchron, vmToDelete.Identifier)
            Else
                PSC_DeleteVM.AppendFormat(My.Resources.PSSC_Remove_VirtualMachineAsynchron, vmToDelete.Identifier)
            End If


            ' Exceptions from ExecuteCommand are not caught here and reach the caller instead of a
            ' False result.
            Dim taskObjects As Collection(Of PSObject) = m_PowerShellHelper.ExecuteCommand(PSC_DeleteVM.ToString, False)
            If VEConnector.s_bSendEvents AndAlso Not taskObjects Is Nothing AndAlso taskObjects.Count > 0 AndAlso Not taskObjects.Item(taskObjects.Count() - 1).Properties.Item("ID") Is Nothing Then
                Dim CloneIdentifier As String = taskObjects.Item(taskObjects.Count() - 1).Properties.Item("ID").Value.ToString()
                VEConnector.EventCloneVMTaskIdentifier(CloneIdentifier)
                ' The TaskEntry is built from the caller's VMObject, not from vmToDelete, so after
                ' a lookup by name it carries the caller's Identifier, which is what NotifyDeleted
                ' later reports.
                StartMonitoringJob(New TaskEntry(CloneIdentifier, VMObject.Identifier, VMObject.Name, VMObject.DBIndex, m_clsEnvironment, TaskSuccessEvent.NotifyDeleted))
            End If

            Return True
        End Function

        ''' <summary>
        ''' Leaves the helper and its runspace in place; nothing is closed here.
        ''' </summary>
        Public Overrides Sub DisconnectEnvironment()
        End Sub

        ''' <summary>
        ''' Joins an enum's member names with the separator, e.g. VMProperties with ',' gives
        ''' "Name,ComputerName,Location,…".
        ''' </summary>
        Private Function GetEnumNamesAsOneString(ByVal p_Enum As Type, ByVal p_Seperator As Char) As String
            Return String.Join(CStr(p_Seperator), [Enum].GetNames(p_Enum))
        End Function

        ''' <summary>
        ''' Shortcut that reads without the extra per-VM queries of AllInfos.
        ''' </summary>
        Protected Overrides Function GetObjectChilds(ByVal StartObject As VEStructureItem, ByVal ChildType As ObjectTypes) As Dictionary(Of String, VirtualMachine)
            Return GetObjectChilds(StartObject, ChildType, False)
        End Function

        ''' <summary>
        ''' Collects VMs and/or templates according to ChildType into a dictionary keyed by
        ''' Identifier; ObjectTypes.All runs both queries. EventObjectChildCount is raised once with
        ''' the total and EventStepReadObjectChilds once per item for progress display. When neither
        ''' query returns anything the result is Nothing rather than an empty dictionary, while a
        ''' failed connection gives an empty one.
        ''' </summary>
        Protected Overrides Function GetObjectChilds(ByVal StartObject As VEStructureItem, ByVal ChildType As ObjectTypes, AllInfos As Boolean) As Dictionary(Of String, VirtualMachine)
            Dim lstChildObjects As New Dictionary(Of String, VirtualMachine)

            If m_PowerShellHelper Is Nothing OrElse Not m_PowerShellHelper.IsPowerShellAvailable Then
                If Not ConnectEnvironment() Then
                    Return lstChildObjects
                End If
            End If

            Dim PSVirtualMachineCollection As Collection(Of PSObject) = Nothing
            Dim PSVirtualMachineTemplateCollection As Collection(Of PSObject) = Nothing
            Dim strVMCommand As String

            ' Both AllInfos branches select the same VMProperties columns; AllInfos only changes
            ' how much SetVMProperties fetches per VM afterwards, namely disks, OS, CPU use and
            ' adapters.
            If ChildType = ObjectTypes.All Or ChildType = ObjectTypes.VirtualMachines Then
                If AllInfos Then
                    strVMCommand = String.Format(My.Resources.PSSC_Get_VM_Select, String.Join(",", [Enum].GetNames(GetType(VMProperties))))
                Else
                    strVMCommand = String.Format(My.Resources.PSSC_Get_VM_Select, String.Join(",", [Enum].GetNames(GetType(VMProperties))))
                End If

                PSVirtualMachineCollection = m_PowerShellHelper.ExecuteCommand(strVMCommand, False)
            End If

            If ChildType = ObjectTypes.All Or ChildType = ObjectTypes.Templates Then
                If AllInfos Then
                    strVMCommand = String.Format(My.Resources.PSSC_Get_Template_Select, String.Join(",", [Enum].GetNames(GetType(VMProperties))))
                Else
                    strVMCommand = String.Format(My.Resources.PSSC_Get_Template_Select, String.Join(",", [Enum].GetNames(GetType(VMProperties))))
                End If

                PSVirtualMachineTemplateCollection = m_PowerShellHelper.ExecuteCommand(strVMCommand, False)
            End If


            Dim EventCount As Integer
            If (True) = ((Not PSVirtualMachineCollection Is Nothing AndAlso PSVirtualMachineCollection.Count > 0) _
                        AndAlso (Not PSVirtualMachineTemplateCollection Is Nothing AndAlso PSVirtualMachineTemplateCollection.Count > 0)) Then
                ' Example: 5 VMs and 2 templates give EventCount 7; when only one collection has
                ' items, its own count is used.
                EventCount = (PSVirtualMachineCollection.Count + PSVirtualMachineTemplateCollection.Count)
            Else
                If (True) = (Not PSVirtualMachineCollection Is Nothing AndAlso PSVirtualMachineCollection.Count > 0) Then
                    EventCount = PSVirtualMachineCollection.Count
                Else
                    If (True) = (Not PSVirtualMachineTemplateCollection Is Nothing AndAlso PSVirtualMachineTemplateCollection.Count > 0) Then
                        EventCount = PSVirtualMachineTemplateCollection.Count
                    Else
                        Return Nothing
                    End If
                End If
            End If

            Try
                ' Errors from the progress listener are swallowed so a failing handler does not
                ' stop the read.
                EventObjectChildCount(EventCount)

            Catch ex As Exception
            End Try

            Dim vm As VirtualMachine

            If Not PSVirtualMachineCollection Is Nothing AndAlso PSVirtualMachineCollection.Count > 0 Then
                For Each PSItem As PSObject In PSVirtualMachineCollection
                    EventStepReadObjectChilds()

                    vm = SetVMProperties(PSItem, ObjectTypes.VirtualMachines, m_PowerShellHelper, AllInfos)

                    If vm IsNot Nothing Then
                        ' Dictionary.Add throws on a repeated Identifier, which ends the whole
                        ' read with an exception instead of skipping the item.
                        lstChildObjects.Add(vm.Identifier, vm)
                    End If
                Next
            End If

            If Not PSVirtualMachineTemplateCollection Is Nothing AndAlso PSVirtualMachineTemplateCollection.Count > 0 Then
                For Each PSItem As PSObject In PSVirtualMachineTemplateCollection
                    EventStepReadObjectChilds()

                    vm = SetVMProperties(PSItem, ObjectTypes.Templates, m_PowerShellHelper, AllInfos)

                    If vm IsNot Nothing Then
                        lstChildObjects.Add(vm.Identifier, vm)
                    End If
                Next
            End If

            Return lstChildObjects
        End Function

        ''' <summary>
        ''' Runs a command on the given helper and returns only its first output object, or Nothing
        ''' when there is no output. It returns Nothing without running anything when a helper is
        ''' given but reports PowerShell unavailable. EventObjectChildCount is raised with the full
        ''' output count first, ignoring listener errors, so lookups built on this also drive the
        ''' progress count.
        ''' </summary>
        Private Shared Function GetFirstPSObject(Commandstring As String, ByRef p_PowerShellHelperPrepared As CPowershellHelper) As PSObject
            Dim bHasToDisconnect As Boolean = False

            If p_PowerShellHelperPrepared Is Nothing Then
                bHasToDisconnect = True
            End If

            If p_PowerShellHelperPrepared Is Nothing OrElse Not p_PowerShellHelperPrepared.IsPowerShellAvailable Then
                If Not bHasToDisconnect Then
                    Return Nothing
                End If
            End If

            Dim PSObjectCollection As Collection(Of PSObject)
            PSObjectCollection = p_PowerShellHelperPrepared.ExecuteCommand(Commandstring, False)


            If Not PSObjectCollection Is Nothing AndAlso PSObjectCollection.Count > 0 Then
                Try
                    EventObjectChildCount(PSObjectCollection.Count)

                Catch ex As Exception
                End Try

                ' The For Each returns on its first element, so the result is
                ' PSObjectCollection(0).
                For Each PSItem As PSObject In PSObjectCollection
                    Return PSItem
                Next
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Public entry that ensures a connection and then uses the Shared lookup, which the
        ''' background monitor also calls with its own helper.
        ''' </summary>
        Public Overrides Function GetVirtualMachineOrTemplate(ByVal p_VMIdentifier As String, ByVal p_AllProperties As Boolean) As VirtualMachine
            If m_PowerShellHelper Is Nothing OrElse Not m_PowerShellHelper.IsPowerShellAvailable Then
                If Not ConnectEnvironment() Then
                    Return Nothing
                End If
            End If

            Return GetVirtualMachineOrTemplateViaPSHelper(m_PowerShellHelper, p_VMIdentifier, p_AllProperties)
        End Function

        ''' <summary>
        ''' Looks the identifier up as a VM first and as a template second, returning the first
        ''' match built by SetVMProperties. p_AllProperties picks the full object over the
        ''' VMProperties Select list and is passed on for VMs, while templates are always built
        ''' without all properties. Remote errors on the VM lookup are all swallowed so the template
        ''' lookup still runs.
        ''' </summary>
        Private Shared Function GetVirtualMachineOrTemplateViaPSHelper(p_PowershellHelper As CPowershellHelper, ByVal p_VMIdentifier As String, ByVal p_AllProperties As Boolean) As VirtualMachine
            Dim CommandString As String = Nothing
            Dim VmSCVMM As PSObject = Nothing

            If p_AllProperties Then
                CommandString = String.Format(My.Resources.PSSC_Get_VM_ByID, p_VMIdentifier)
            Else
                CommandString = String.Format(My.Resources.PSSC_Get_VM_ByID_Select, p_VMIdentifier, String.Join(",", [Enum].GetNames(GetType(VMProperties))))
            End If

            Try
                VmSCVMM = GetFirstPSObject(CommandString, p_PowershellHelper)
            Catch ex As System.Management.Automation.RemoteException
                ' Only RemoteException is caught; every listed case falls through, so the method
                ' continues with the template lookup either way, and other exception types reach
                ' the caller.
                Select Case True
                    Case ex.ErrorRecord.FullyQualifiedErrorId.Contains("System.InvalidCastException")
                        ' warning
                        ' This is currently the default behaviour of the SCVMM-CmdLets, if the ComputerName-Parameter is set.
                        ' This case will be checked in InfraPowerShellHelper.ExecuteCommand() before an exception will be thrown.
                        ' Command executed with errors: For-Each-Object : Cannot convert the "" value of type "System.String" to type "Microsoft.VirtualManager.DB.VirtualMachine".

                    Case ex.ErrorRecord.FullyQualifiedErrorId.Contains("2915") ' machine not found
                        'return VM not found
                    Case Else
                        ' analyze more errors ...
                End Select
            End Try

            If Not VmSCVMM Is Nothing Then
                Return SetVMProperties(VmSCVMM, ObjectTypes.VirtualMachines, p_PowershellHelper, p_AllProperties)
            End If

            'If no VirtualMachine was found, search for a Template:
            If p_AllProperties Then
                CommandString = String.Format(My.Resources.PSSC_Get_Template_ByID, p_VMIdentifier)
            Else
                CommandString = String.Format(My.Resources.PSSC_Get_Template_ByID_Select, p_VMIdentifier, String.Join(",", [Enum].GetNames(GetType(VMProperties))))
            End If

            Try
                VmSCVMM = GetFirstPSObject(CommandString, p_PowershellHelper)
            Catch ex As System.Management.Automation.RemoteException
                ' On the template lookup the InvalidCastException case is rethrown to the caller,
                ' while error IDs containing 2915 or 801 and all other remote errors leave VmSCVMM
                ' Nothing and the method returns Nothing.
                Select Case True
                    Case ex.ErrorRecord.FullyQualifiedErrorId.Contains("System.InvalidCastException")
                        ' warning
                        ' This is currently the default behaviour of the SCVMM-CmdLets, if the ComputerName-Parameter is set.
                        ' This case will be checked in InfraPowerShellHelper.ExecuteCommand() before an exception will be thrown.

                        ' Command executed with errors: For-Each-Object : Cannot convert the "" value of type "System.String" to type "Microsoft.VirtualManager.DB.VMTemplate".
                        Throw

                    Case ex.ErrorRecord.FullyQualifiedErrorId.Contains("2915") ' machine not found
                        ' return Template not found
                    Case ex.ErrorRecord.FullyQualifiedErrorId.Contains("801") ' Internal error ... Could not start workflow Get-SCVMTemplate.
                        ' return Template not found
                    Case Else
                        ' analyze more errors ...
                End Select
            End Try

            If Not VmSCVMM Is Nothing Then
                Return SetVMProperties(VmSCVMM, ObjectTypes.Templates, p_PowershellHelper, False)
            End If

            Return Nothing
        End Function

        Public Overrides Function GetVirtualMachineOrTemplateByName(ByVal p_VMName As String, ByVal p_AllProperties As Boolean) As VirtualMachine
            If m_PowerShellHelper Is Nothing OrElse Not m_PowerShellHelper.IsPowerShellAvailable Then
                If Not ConnectEnvironment() Then
                    Return Nothing
                End If
            End If

            Return GetVirtualMachineOrTemplateByNameViaPSHelper(m_PowerShellHelper, p_VMName, p_AllProperties)
        End Function

        ''' <summary>
        ''' Public and Shared so other code can look a machine up by name with its own helper. The
        ''' name is escaped for a single-quoted literal; VMs are tried before templates, and any
        ''' exception, including a failed template query, yields Nothing. SetVMProperties is called
        ''' without AllProperties, so the flag only chooses which command template is used, not how
        ''' much the result contains.
        ''' </summary>
        Public Shared Function GetVirtualMachineOrTemplateByNameViaPSHelper(p_PowershellHelper As CPowershellHelper, ByVal VMName As String, ByVal AllProperties As Boolean) As VirtualMachine
            Dim VmSCVMM As PSObject
            Dim CommandString As String

            Try
                If AllProperties Then
                    CommandString = String.Format(My.Resources.PSSC_Get_VM_ByName, EscapePSSingleQuoted(VMName))
                Else
                    CommandString = String.Format(My.Resources.PSSC_Get_VM_ByName_Select, EscapePSSingleQuoted(VMName), String.Join(",", [Enum].GetNames(GetType(VMProperties))))
                End If
                VmSCVMM = GetFirstPSObject(CommandString, p_PowershellHelper)
                If Not VmSCVMM Is Nothing Then
                    Return SetVMProperties(VmSCVMM, ObjectTypes.VirtualMachines, p_PowershellHelper)
                End If

                If AllProperties Then
                    CommandString = String.Format(My.Resources.PSSC_Get_Template_ByName, EscapePSSingleQuoted(VMName))
                Else
                    CommandString = String.Format(My.Resources.PSSC_Get_Template_ByName_Select, EscapePSSingleQuoted(VMName), String.Join(",", [Enum].GetNames(GetType(VMProperties))))
                End If
                VmSCVMM = GetFirstPSObject(CommandString, p_PowershellHelper)
                If Not VmSCVMM Is Nothing Then
                    Return SetVMProperties(VmSCVMM, ObjectTypes.Templates, p_PowershellHelper)
                End If

                Return Nothing

            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Templates and VMs need different adapter commands; both are keyed by ID and run on the
        ''' given helper, which lets the Shared SetVMProperties call this.
        ''' </summary>
        Private Shared Function GetVirtualNetworkAdaptersByID(p_PowerShellHelper As CPowershellHelper, ByVal VMorTemplateID As String, ByVal IsTemplate As Boolean) As Collection(Of PSObject)
            Dim strCommand As String

            If IsTemplate Then
                strCommand = String.Format(My.Resources.PSSC_Get_NetworkAdaptersOfTemplate_ByID, VMorTemplateID)
            Else
                strCommand = String.Format(My.Resources.PSSC_Get_NetworkAdaptersOfVM_ByID, VMorTemplateID)
            End If

            Return p_PowerShellHelper.ExecuteCommand(strCommand, False)
        End Function

        ''' <summary>
        ''' Name-based query on the instance helper; the name is escaped because it is formatted
        ''' into a single-quoted PowerShell string, and the raw output is returned without
        ''' conversion.
        ''' </summary>
        Private Function GetVirtualSCSIAdaptersByVMName(ByVal VMorTemplateName As String, ByVal IsTemplate As Boolean) As Collection(Of PSObject)
            Dim strCommand As String

            If IsTemplate Then
                strCommand = String.Format(My.Resources.PSSC_Get_SCSIAdaptersOfTemplate_ByName, EscapePSSingleQuoted(VMorTemplateName))
            Else
                strCommand = String.Format(My.Resources.PSSC_Get_SCSIAdaptersOfVM_ByName, EscapePSSingleQuoted(VMorTemplateName))
            End If

            Return m_PowerShellHelper.ExecuteCommand(strCommand, False)
        End Function

        ''' <summary>
        ''' Same pattern as the SCSI adapter query, using the DVD drive templates for VMs and
        ''' templates.
        ''' </summary>
        Private Function GetVirtualDVDDrivesByVMName(ByVal VMorTemplateName As String, ByVal IsTemplate As Boolean) As Collection(Of PSObject)
            Dim strCommand As String

            If IsTemplate Then
                strCommand = String.Format(My.Resources.PSSC_Get_DVDDrivesOfTemplate_ByName, EscapePSSingleQuoted(VMorTemplateName))
            Else
                strCommand = String.Format(My.Resources.PSSC_Get_DVDDrivesOfVM_ByName, EscapePSSingleQuoted(VMorTemplateName))
            End If

            Return m_PowerShellHelper.ExecuteCommand(strCommand, False)
        End Function

        ''' <summary>
        ''' Same pattern as the SCSI adapter query, using the COM port templates for VMs and
        ''' templates.
        ''' </summary>
        Private Function GetVirtualCOMPortsByVMName(ByVal VMorTemplateName As String, ByVal IsTemplate As Boolean) As Collection(Of PSObject)
            Dim strCommand As String

            If IsTemplate Then
                strCommand = String.Format(My.Resources.PSSC_Get_COMPortsOfTemplate_ByName, EscapePSSingleQuoted(VMorTemplateName))
            Else
                strCommand = String.Format(My.Resources.PSSC_Get_COMPortsOfVM_ByName, EscapePSSingleQuoted(VMorTemplateName))
            End If

            Return m_PowerShellHelper.ExecuteCommand(strCommand, False)
        End Function

        ''' <summary>
        ''' Guest operations go through RequestStateChange, which first re-reads the VM and refuses
        ''' with VMToolsFailed unless its tools are OK; this overload uses the default Asynchron
        ''' True.
        ''' </summary>
        Public Overrides Function GuestSystemReboot(ByVal VMObject As VirtualMachine) As VEFunctionsResult

            Return RequestStateChange(VMObject, VMRequestedStateChange.RebootVM)
        End Function

        Public Overrides Function GuestSystemReboot(ByVal VMObject As VirtualMachine, ByVal Asynchron As Boolean) As VEFunctionsResult

            Return RequestStateChange(VMObject, VMRequestedStateChange.RebootVM, Asynchron)
        End Function

        Public Overrides Function GuestSystemShutdown(ByVal VMObject As VirtualMachine) As VEFunctionsResult

            Return RequestStateChange(VMObject, VMRequestedStateChange.ShutdownVM)
        End Function

        Public Overrides Function GuestSystemShutdown(ByVal VMObject As VirtualMachine, ByVal Asynchron As Boolean) As VEFunctionsResult

            Return RequestStateChange(VMObject, VMRequestedStateChange.ShutdownVM, Asynchron)
        End Function

        ''' <summary>
        ''' Existence is decided by a name lookup without all properties; since that lookup turns
        ''' every error into Nothing, a query failure also reads as not existing.
        ''' </summary>
        Public Overrides Function IsExistsVMOrTemplate(ByVal Name As String) As Boolean
            Return Not GetVirtualMachineOrTemplateByName(Name, False) Is Nothing
        End Function

        ''' <summary>
        ''' Lists only tasks waiting for a StartFollowUp, one line per task as "VMName:
        ''' description". Returns Nothing when the list is missing or empty, and an empty builder
        ''' when tasks exist but none of them is a follow-up.
        ''' </summary>
        Public Shared Function GetTaskListReadable() As StringBuilder
            If m_lstTasks Is Nothing OrElse m_lstTasks.Count = 0 Then
                Return Nothing
            End If

            Dim sbTaskListReadable As New System.Text.StringBuilder

            ' Locked because the worker and ProgressChanged add and remove entries from other
            ' threads while this enumerates.
            SyncLock m_lstTasks
                For Each task As TaskEntry In m_lstTasks
                    Select Case task.SuccessEvent
                        Case TaskSuccessEvent.StartFollowUp
                            sbTaskListReadable.AppendLine(task.VMName & ": " & MSHResources.GetString("TaskDescriptionStartFollowUp"))
                    End Select
                Next
            End SyncLock

            Return sbTaskListReadable
        End Function

        ''' <summary>
        ''' Queues a task, or with Nothing only re-checks the worker, and makes sure the shared
        ''' BackgroundWorker is running. Only a foreground caller with tasks pending gets past the
        ''' queuing step. A busy worker whose last progress report is more than 30 seconds old is
        ''' cancelled, unhooked and replaced; an idle worker is started, after which the caller
        ''' sleeps five seconds.
        ''' </summary>
        Public Shared Sub StartMonitoringJob(ByVal TaskItem As TaskEntry)
            If Not TaskItem Is Nothing Then
                If m_lstTasks Is Nothing Then m_lstTasks = New List(Of TaskEntry)
                SyncLock m_lstTasks
                    m_lstTasks.Add(TaskItem)
                End SyncLock
            End If

            ' Continues only when the caller is a foreground thread and tasks are pending;
            ' background callers just queue. Example: a call from a thread-pool thread adds its
            ' task and returns here, leaving the running loop or a later foreground call to
            ' process it.
            If Not (False = Thread.CurrentThread.IsBackground AndAlso m_lstTasks IsNot Nothing AndAlso m_lstTasks.Count <> 0) Then
                Return
            End If

            If Not m_bgwMonitoringJob Is Nothing AndAlso m_bgwMonitoringJob.IsBusy Then
                ' Example: a last heartbeat at 10:00:00 and now 10:00:45 give 45 seconds, so the
                ' old worker is abandoned; CancelAsync only sets CancellationPending, which that
                ' worker checks between tasks.
                If DateTime.Now.Subtract(m_Heartbeat).TotalSeconds > 30 Then
                    ' the monitoring BackgroundWorker got stuck
                    m_bgwMonitoringJob.CancelAsync()
                    RemoveHandler m_bgwMonitoringJob.DoWork, AddressOf m_bgwMonitoringjob_DoWork
                    RemoveHandler m_bgwMonitoringJob.ProgressChanged, AddressOf m_bgwMonitoringJob_ProgressChanged
                    RemoveHandler m_bgwMonitoringJob.RunWorkerCompleted, AddressOf m_bgwMonitoringjob_RunWorkerCompleted
                    ' Dropping the reference lets the block below build a fresh worker; the
                    ' abandoned one may still finish its current step, but its handlers are
                    ' detached so its reports no longer reach this class.
                    m_bgwMonitoringJob = Nothing
                End If
            End If

            If m_bgwMonitoringJob Is Nothing Then
                m_bgwMonitoringJob = New BackgroundWorker
                m_bgwMonitoringJob.WorkerReportsProgress = True
                m_bgwMonitoringJob.WorkerSupportsCancellation = True

                AddHandler m_bgwMonitoringJob.DoWork, AddressOf m_bgwMonitoringjob_DoWork
                AddHandler m_bgwMonitoringJob.ProgressChanged, AddressOf m_bgwMonitoringJob_ProgressChanged
                AddHandler m_bgwMonitoringJob.RunWorkerCompleted, AddressOf m_bgwMonitoringjob_RunWorkerCompleted
            End If

            With m_bgwMonitoringJob
                .WorkerReportsProgress = True
                .WorkerSupportsCancellation = True
                If Not .IsBusy Then
                    .RunWorkerAsync()
                    ' Every start holds the calling thread for five seconds before returning.
                    Thread.Sleep(5000)
                End If
            End With
        End Sub

        Public Overrides Function PauseVM(ByVal VMObject As VirtualMachine) As VEFunctionsResult

            Return RequestStateChange(VMObject, VMRequestedStateChange.PauseVM)
        End Function

        Public Overrides Function PauseVM(ByVal VMObject As VirtualMachine, ByVal Asynchron As Boolean) As VEFunctionsResult

            Return RequestStateChange(VMObject, VMRequestedStateChange.PauseVM, Asynchron)
        End Function

        Public Overrides Function ResetVM(ByVal VMObject As VirtualMachine) As VEFunctionsResult

            Return RequestStateChange(VMObject, VMRequestedStateChange.ResetVM)
        End Function

        Public Overrides Function ResetVM(ByVal VMObject As VirtualMachine, ByVal Asynchron As Boolean) As VEFunctionsResult

            Return RequestStateChange(VMObject, VMRequestedStateChange.ResetVM, Asynchron)
        End Function

        ''' <summary>
        ''' Runs the VM lookup and the repair command as one command sequence, addressing the VM by
        ''' Identifier or else by escaped Name; with neither the result is ErrorOccurred. The job ID
        ''' from the last output object is monitored with PowerStateRefresh when events are enabled.
        ''' Any exception sets LastErrorDescription and gives ErrorOccurred, while empty output
        ''' still returns Complete.
        ''' </summary>
        Public Overrides Function RepairVM(ByVal VMObject As VirtualMachine) As VEFunctionsResult
            If m_PowerShellHelper Is Nothing OrElse Not m_PowerShellHelper.IsPowerShellAvailable Then
                If Not ConnectEnvironment() Then
                    Return VEFunctionsResult.ConnectionFailed
                End If
            End If

            Dim commandEntries As Collection(Of PSObject) = Nothing
            Dim strVMIdentifier As String
            Dim strCommandArray As String()
            Dim CommandLine As String
            Dim VMName As String

            If Not String.IsNullOrEmpty(VMObject.Identifier) Then
                strVMIdentifier = VMObject.Identifier
                CommandLine = String.Format(My.Resources.PSSC_Get_VM_ByID, VMObject.Identifier)
            ElseIf Not String.IsNullOrEmpty(VMObject.Name) Then
                strVMIdentifier = VMObject.Name
                CommandLine = String.Format(My.Resources.PSSC_Get_VM_ByName, EscapePSSingleQuoted(VMObject.Name))
            Else
                Return VEFunctionsResult.ErrorOccurred
            End If

            ' The repair template is not formatted with the VM, so it relies on the lookup command
            ' that runs before it in the same sequence.
            strCommandArray = {CommandLine, My.Resources.PSSC_Repair_VM_Asynchron}

            Try
                If Not strCommandArray Is Nothing Then
                    commandEntries = m_PowerShellHelper.ExecuteCommands(strCommandArray)
                End If

                If Not commandEntries Is Nothing AndAlso commandEntries.Count > 0 Then
                    ' The ID of the last output object is the job identifier that is passed to the
                    ' event and to monitoring.
                    VMName = commandEntries.Item(commandEntries.Count() - 1).Properties.Item("ID").Value.ToString()

                    If Not String.IsNullOrEmpty(VMName) Then
                        ' Task identifier
                        If VEConnector.s_bSendEvents Then
                            EventCloneVMTaskIdentifier(VMName)

                            StartMonitoringJob(New TaskEntry(VMName, VMObject.Identifier, VMObject.Name, VMObject.DBIndex, m_clsEnvironment, TaskSuccessEvent.PowerStateRefresh))
                        End If
                    End If
                End If

            Catch ex As Exception
                LastErrorDescription = ex.Message
                Return VEFunctionsResult.ErrorOccurred
            End Try

            Return VEFunctionsResult.Complete
        End Function

        ''' <summary>
        ''' Converts one SCVMM VM or template PSObject into a VirtualMachine, keeping the PSObject
        ''' in VEObject. Core fields are read directly, so a null Location or Name value gives
        ''' Nothing, but a missing ID, CPUCount or Memory property throws and the catch rethrows it.
        ''' Storage, memory and power state are read only for VMs; with AllProperties it
        ''' additionally queries hard disks and network adapters through the helper.
        ''' </summary>
        Private Shared Function SetVMProperties(ByVal VMObject As PSObject, ByVal ChildType As ObjectTypes, p_PowerShellHelper As CPowershellHelper, Optional ByVal AllProperties As Boolean = False) As VirtualMachine
            Try
                If VMObject Is Nothing Then Return Nothing

                Dim vmSource As New VirtualMachine()

                vmSource.VEObject = VMObject

                Dim psProperties As PSMemberInfoCollection(Of PSPropertyInfo) = VMObject.Properties
                ' IsTemplate comes from the caller's ChildType, not from the object itself, so the
                ' caller must pass the kind it queried.
                vmSource.IsTemplate = ChildType = ObjectTypes.Templates
                vmSource.FolderPath = TryCast(psProperties(VMPropertyNames.Location).Value, String)
                vmSource.Name = TryCast(psProperties(VMPropertyNames.Name).Value, String)

                ' UUID and Identifier both take the SCVMM ID as text; ConsoleIdentifier takes VMId
                ' only when that property and its value are present.
                vmSource.UUID = psProperties(VMPropertyNames.ID).Value.ToString()
                vmSource.AllProperties = AllProperties

                vmSource.Identifier = psProperties(VMPropertyNames.ID).Value.ToString()
                If (psProperties(VMPropertyNames.VMId) IsNot Nothing) AndAlso (psProperties(VMPropertyNames.VMId).Value IsNot Nothing) Then
                    vmSource.ConsoleIdentifier = psProperties(VMPropertyNames.VMId).Value.ToString()
                End If
                ' The helper's VirtualEnvironment ties the VM to the server it was read from;
                ' ProgressChanged connects through VMVirtualEnvironment when it runs follow-up
                ' scripts or starts the VM.
                vmSource.VMVirtualEnvironment = p_PowerShellHelper.VirtualEnvironment
                If psProperties(VMPropertyNames.Description).Value Is Nothing Then
                    vmSource.Description = String.Empty
                Else
                    vmSource.Description = psProperties(VMPropertyNames.Description).Value.ToString()
                End If
                ' CPUCount goes through ToString and Convert.ToInt32, so any numeric property type
                ' works but a null value throws.
                vmSource.vCPU = Convert.ToInt32(psProperties(VMPropertyNames.CPUCount).Value.ToString())


                If Not vmSource.IsTemplate Then
                    vmSource.UsedStorage = Convert.ToDecimal(psProperties(VMPropertyNames.TotalSize).Value.ToString())
                    ' TotalSize is in bytes and becomes GB with two decimals, e.g. 53687091200 /
                    ' 1024 / 1024 / 1024 = 50.00.
                    vmSource.UsedStorage = Decimal.Round(((vmSource.UsedStorage / 1024) / 1024) / 1024, 2)
                    vmSource.GuestMemory = Convert.ToInt32(psProperties(VMPropertyNames.PerfMemory).Value.ToString())

                    'VMState
                    Try
                        ' Matching is case-insensitive through ToLower; e.g. "Saved" maps to
                        ' Suspended, any of the four failed states maps to Failed, and every other
                        ' text or a read error gives Unknown.
                        Select Case psProperties(VMPropertyNames.Status).Value.ToString.ToLower
                            Case "running"
                                vmSource.PowerStatus = PowerState.PowerOn

                            Case "poweroff"
                                vmSource.PowerStatus = PowerState.PowerOff

                            Case "saved"
                                vmSource.PowerStatus = PowerState.Suspended

                            Case "paused"
                                vmSource.PowerStatus = PowerState.Paused

                            Case "resuming"
                                vmSource.PowerStatus = PowerState.Resuming

                            Case "creationfailed", "migrationfailed", "updatefailed", "deletionfailed"
                                vmSource.PowerStatus = PowerState.Failed

                            Case Else
                                vmSource.PowerStatus = PowerState.Unknown
                        End Select
                    Catch ex As Exception
                        vmSource.PowerStatus = PowerState.Unknown

                    End Try
                End If

                ' Memory is read for templates as well, unlike TotalSize and PerfMemory, so
                ' templates must also carry it.
                vmSource.Memory = Convert.ToInt32(psProperties(VMPropertyNames.Memory).Value.ToString())


                vmSource.VMHost = New VEHost()
                If (psProperties(VMPropertyNames.HostName) IsNot Nothing) AndAlso (psProperties(VMPropertyNames.HostName).Value IsNot Nothing) Then

                    vmSource.VMHost.Name = psProperties(VMPropertyNames.HostName).Value.ToString()
                Else 'templates have no host and HostName = nothing, so set to ## TEMPLATES ##
                    vmSource.VMHost.Name = "## TEMPLATES ##"
                End If

                ' HostId is taken only when it is a real, non-empty Guid; otherwise HostIdentifier
                ' keeps its default.
                If (VMObject.Properties(VMPropertyNames.HostId) IsNot Nothing) AndAlso (TypeOf VMObject.Properties(VMPropertyNames.HostId).Value Is Guid) Then
                    Dim hostId As Guid = CType(VMObject.Properties(VMPropertyNames.HostId).Value, Guid)

                    If Not hostId = Guid.Empty Then
                        vmSource.VMHost.HostIdentifier = hostId.ToString()
                    End If
                End If

                'role assigned
                vmSource.RoleAssigned = True

                'VMTools Installed
                If Convert.ToBoolean(psProperties(VMPropertyNames.HasVMAdditions).Value) Then
                    vmSource.ToolsStatus = VMToolsStatus.ToolsOk
                Else
                    vmSource.ToolsStatus = VMToolsStatus.NotInstalled
                End If

                ' VirtualNetworkAdapters must arrive as a PSObject wrapping an ArrayList; any
                ' other shape leaves the adapter list untouched, and non-PSObject entries in the
                ' list are skipped.
                If Not psProperties(VMPropertyNames.VirtualNetworkAdapters) Is Nothing AndAlso
                    TypeOf psProperties(VMPropertyNames.VirtualNetworkAdapters).Value Is PSObject Then

                    Dim PSVirtualNetworkAdapters As PSObject = CType(psProperties(VMPropertyNames.VirtualNetworkAdapters).Value, PSObject)
                    Dim VMBaseObject As Object = PSVirtualNetworkAdapters.BaseObject

                    If TypeOf VMBaseObject Is ArrayList Then
                        Dim NICListOfVM As ArrayList = CType(VMBaseObject, ArrayList)

                        For Each NicObject As Object In NICListOfVM
                            If TypeOf NicObject Is PSObject Then
                                Dim NICpsObject As PSObject = CType(NicObject, PSObject)
                                Dim NICProperties As PSMemberInfoCollection(Of PSPropertyInfo) = NICpsObject.Properties

                                Dim objVMNicAdapter As New VENetworkAdapter()

                                ' SlotId becomes both Identifier and Order, and Order is the key
                                ' the adapter is stored under in NetworkAdapter.
                                If (NICProperties(NetworkAdapterPropertyNames.SlotId) IsNot Nothing) AndAlso (TypeOf NICProperties(NetworkAdapterPropertyNames.SlotId).Value Is Integer) Then
                                    objVMNicAdapter.Identifier = CType(NICProperties(NetworkAdapterPropertyNames.SlotId).Value, Integer)
                                    objVMNicAdapter.Order = objVMNicAdapter.Identifier
                                End If


                                'GUID?
                                If (NICProperties(NetworkAdapterPropertyNames.ID) IsNot Nothing) AndAlso (TypeOf VMObject.Properties(VMPropertyNames.ID).Value Is Guid) Then
                                    Dim nicID As Guid = CType(VMObject.Properties(VMPropertyNames.ID).Value, Guid)

                                    If Not nicID = Guid.Empty Then
                                        objVMNicAdapter.VEAdapterID = nicID.ToString()
                                    End If
                                End If

                                If (NICProperties(NetworkAdapterPropertyNames.Description) IsNot Nothing) AndAlso (NICProperties(NetworkAdapterPropertyNames.Description).Value IsNot Nothing) Then
                                    objVMNicAdapter.Description = NICProperties(NetworkAdapterPropertyNames.Description).Value.ToString
                                End If

                                If (NICProperties(NetworkAdapterPropertyNames.MACAddress) IsNot Nothing) AndAlso (NICProperties(NetworkAdapterPropertyNames.MACAddress).Value IsNot Nothing) Then
                                    objVMNicAdapter.MACAddress = NICProperties(NetworkAdapterPropertyNames.MACAddress).Value.ToString
                                End If
                                ' Only the exact text "Static" marks a manual MAC address; every
                                ' other value, including "static" in lower case, means automatic.
                                If (NICProperties(NetworkAdapterPropertyNames.MACAddressType) IsNot Nothing) AndAlso (NICProperties(NetworkAdapterPropertyNames.MACAddressType).Value IsNot Nothing) Then
                                    Dim MACAdressType As String = NICProperties(NetworkAdapterPropertyNames.MACAddressType).Value.ToString
                                    If MACAdressType = "Static" Then
                                        objVMNicAdapter.UseManualMacAddress = True
                                    Else
                                        objVMNicAdapter.UseManualMacAddress = False
                                    End If
                                End If

                                If (NICProperties(NetworkAdapterPropertyNames.VirtualNetworkAdapterType) IsNot Nothing) AndAlso (NICProperties(NetworkAdapterPropertyNames.VirtualNetworkAdapterType).Value IsNot Nothing) Then

                                    Dim strAdapterType As String = NICProperties(NetworkAdapterPropertyNames.VirtualNetworkAdapterType).Value.ToString
                                    ' "Synthetic" maps to HyperV and "Emulated" to HyperVLegacy,
                                    ' the same pair CloneVM writes back when it builds adapters;
                                    ' any other text gives None.
                                    Select Case strAdapterType
                                        Case "Synthetic"
                                            objVMNicAdapter.NetWorkControllerType = NetworkControllerTypes.HyperV
                                        Case "Emulated"
                                            objVMNicAdapter.NetWorkControllerType = NetworkControllerTypes.HyperVLegacy
                                        Case Else
                                            objVMNicAdapter.NetWorkControllerType = NetworkControllerTypes.None
                                    End Select
                                End If

                                If (NICProperties(NetworkAdapterPropertyNames.LogicalNetwork) IsNot Nothing) AndAlso (NICProperties(NetworkAdapterPropertyNames.LogicalNetwork).Value IsNot Nothing) Then
                                    objVMNicAdapter.LogicalNetworkName = NICProperties(NetworkAdapterPropertyNames.LogicalNetwork).Value.ToString
                                End If

                                If (NICProperties(NetworkAdapterPropertyNames.VMNetwork) IsNot Nothing) AndAlso (NICProperties(NetworkAdapterPropertyNames.VMNetwork).Value IsNot Nothing) Then
                                    objVMNicAdapter.VMNetworkName = NICProperties(NetworkAdapterPropertyNames.VMNetwork).Value.ToString
                                End If

                                If (NICProperties(NetworkAdapterPropertyNames.VMSubnet) IsNot Nothing) AndAlso (NICProperties(NetworkAdapterPropertyNames.VMSubnet).Value IsNot Nothing) Then
                                    objVMNicAdapter.VMNetworkName = NICProperties(NetworkAdapterPropertyNames.VMSubnet).Value.ToString
                                End If

                                ' The address type is compared case-insensitively and normalised
                                ' to lower-case "static" or "dynamic"; anything else is stored as
                                ' "unsupported".
                                If (NICProperties(NetworkAdapterPropertyNames.IPv4AddressType) IsNot Nothing) AndAlso (NICProperties(NetworkAdapterPropertyNames.IPv4AddressType).Value IsNot Nothing) Then
                                    Dim strStaticState As String = NICProperties(NetworkAdapterPropertyNames.IPv4AddressType).Value.ToString

                                    If strStaticState.ToLower() = "static" Then
                                        objVMNicAdapter.IPv4AddressType = "static"
                                    ElseIf strStaticState.ToLower() = "dynamic" Then
                                        objVMNicAdapter.IPv4AddressType = "dynamic"
                                    Else
                                        objVMNicAdapter.IPv4AddressType = "unsupported"
                                    End If
                                End If

                                vmSource.NetworkAdapter.Add(objVMNicAdapter.Order, objVMNicAdapter)

                            End If

                            'the first network adapter is used for PXE
                            If vmSource.NetworkAdapter.Count > 0 Then
                                vmSource.NetworkAdapter.Values(0).PXE = True
                            End If
                        Next
                    End If

                End If

                ' Extra queries run only for AllProperties: hard-disk sizes, operating system, CPU
                ' use and a second adapter listing by VM or template ID.
                If AllProperties Then
                    Dim CommandDisk As String
                    If vmSource.IsTemplate Then
                        CommandDisk = String.Format(My.Resources.PSSC_Get_VirtualHardDisk_by_TemplateID, vmSource.Identifier)
                    Else
                        CommandDisk = String.Format(My.Resources.PSSC_Get_VirtualHardDisk_by_VMID, vmSource.Identifier)
                    End If

                    If Not p_PowerShellHelper Is Nothing Then
                        ' Each disk's MaximumSize in bytes is summed and then converted to GB;
                        ' e.g. disks of 40 GB and 60 GB give 107374182400 bytes and
                        ' ProvisionedStorage 100.00.
                        Dim oSearchResults As Collection(Of PSObject) = p_PowerShellHelper.ExecuteCommand(CommandDisk, False)
                        If Not oSearchResults Is Nothing Then
                            For Each oItem As PSObject In oSearchResults
                                For Each oProperty As PSPropertyInfo In oItem.Properties
                                    Select Case oProperty.Name
                                        Case "MaximumSize"
                                            vmSource.ProvisionedStorage += Convert.ToDecimal(oProperty.Value)
                                    End Select
                                Next
                            Next
                        End If
                    End If
                    vmSource.ProvisionedStorage = Decimal.Round(((vmSource.ProvisionedStorage / 1024) / 1024) / 1024, 2)
                    ' NotSharedStorage is set equal to the provisioned total, which stays 0 when
                    ' no helper was available.
                    vmSource.NotSharedStorage = vmSource.ProvisionedStorage

                    If Not psProperties(VMPropertyNames.OperatingSystem).Value Is Nothing Then
                        vmSource.OSSystemname = psProperties(VMPropertyNames.OperatingSystem).Value.ToString
                    End If

                    ' PerfCPUUtilization is not in VMProperties, so it exists only on full
                    ' objects; the presence check keeps selected objects read with AllInfos from
                    ' failing here.
                    If Not psProperties("PerfCPUUtilization") Is Nothing Then
                        vmSource.UsedCPUMhz = Convert.ToInt32(psProperties("PerfCPUUtilization").Value.ToString())
                    End If

                    Try
                        If Not p_PowerShellHelper Is Nothing Then
                            Dim VirtualNetworkAdapters As Collection(Of PSObject)
                            ' Adapters from this query go into the same NetworkAdapter collection
                            ' keyed by slot; any error here is swallowed, so the VM is still
                            ' returned with whatever adapters were added before it.
                            VirtualNetworkAdapters = GetVirtualNetworkAdaptersByID(p_PowerShellHelper, vmSource.Identifier, vmSource.IsTemplate)

                            If Not VirtualNetworkAdapters Is Nothing Then
                                Dim vmNetwork As prileno.WinCommonLib.Networking.NetworkAdapter
                                For Each NetworkItem As PSObject In VirtualNetworkAdapters
                                    vmNetwork = New prileno.WinCommonLib.Networking.NetworkAdapter
                                    vmNetwork.Order = Convert.ToInt32(NetworkItem.Properties("slotid").Value)
                                    vmNetwork.Identifier = vmNetwork.Order

                                    If Not NetworkItem.Properties("macaddress").Value Is Nothing Then
                                        vmNetwork.MACAddress = NetworkItem.Properties("macaddress").Value.ToString()
                                    End If
                                    vmSource.NetworkAdapter.Add(vmNetwork.Order, vmNetwork)
                                Next

                                If vmSource.NetworkAdapter.Count > 0 Then
                                    vmSource.NetworkAdapter.Values(0).PXE = True
                                End If
                            End If

                        End If
                    Catch ex As Exception
                    End Try


                End If

                Return vmSource
            Catch Ex As Exception
                ' The catch only rethrows, so callers see the original exception from any property
                ' read.
                Throw
            End Try
        End Function

        Public Overrides Function StartVM(ByVal VMObject As VirtualMachine, ByVal Asynchron As Boolean) As VEFunctionsResult
            Return RequestStateChange(VMObject, VMRequestedStateChange.PowerOnVM, Asynchron)
        End Function

        ''' <summary>
        ''' Shared variant used by ProgressChanged to start a VM over a helper it created itself.
        ''' </summary>
        Private Shared Function StartVMViaPSHelper(p_PowershellHelper As CPowershellHelper, ByVal VMObject As VirtualMachine, ByVal Asynchron As Boolean) As VEFunctionsResult
            Return RequestStateChangeViaPSHelper(p_PowershellHelper, VMObject, VMRequestedStateChange.PowerOnVM, Asynchron)
        End Function


        Public Overrides Function StopVM(ByVal VMObject As VirtualMachine) As VEFunctionsResult

            Return RequestStateChange(VMObject, VMRequestedStateChange.PowerOffVM)
        End Function

        Public Overrides Function StopVM(ByVal VMObject As VirtualMachine, ByVal Asynchron As Boolean) As VEFunctionsResult

            Return RequestStateChange(VMObject, VMRequestedStateChange.PowerOffVM, Asynchron)
        End Function

#End Region

#Region "Private Methods"

        ''' <summary>
        ''' Instance wrapper: connects if needed, returning ConnectionFailed when that fails, then
        ''' uses the Shared implementation with this instance's helper; Asynchron defaults to True.
        ''' </summary>
        Private Function RequestStateChange(ByVal VMObject As VirtualMachine, ByVal RequestedChange As VMRequestedStateChange, Optional ByVal Asynchron As Boolean = True) As VEFunctionsResult
            If m_PowerShellHelper Is Nothing OrElse Not m_PowerShellHelper.IsPowerShellAvailable Then
                If Not ConnectEnvironment() Then
                    Return VEFunctionsResult.ConnectionFailed
                End If
            End If

            Return RequestStateChangeViaPSHelper(m_PowerShellHelper, VMObject, RequestedChange, Asynchron)
        End Function

        ''' <summary>
        ''' Turns a requested change into a command sequence, checks the VM's PowerStatus as passed
        ''' in by the caller, runs the commands, and either returns at once, monitoring the job when
        ''' events are on, or polls until the VM reaches the target power state. The VM is addressed
        ''' by Identifier, or by escaped Name when Identifier is empty; with neither the result is
        ''' ErrorOccurred and nothing runs.
        ''' </summary>
        Private Shared Function RequestStateChangeViaPSHelper(p_PowershellHelper As CPowershellHelper, ByVal VMObject As VirtualMachine, ByVal RequestedChange As VMRequestedStateChange, Optional ByVal Asynchron As Boolean = True) As VEFunctionsResult
            Dim strVMID As String
            Dim asyncID As String
            Dim commandEntries As Collection(Of PSObject) = Nothing
            Dim strCommandArray As String() = Nothing
            Dim CommandLine As String
            Dim CommandLineAsync As String
            Dim requestedPowerStatus As PowerState

            If p_PowershellHelper Is Nothing Then
                Return VEFunctionsResult.ConnectionFailed
            End If

            If Not String.IsNullOrEmpty(VMObject.Identifier) Then
                strVMID = VMObject.Identifier
                CommandLine = String.Format(My.Resources.PSSC_Get_VM_ByID, VMObject.Identifier)
                ' The reboot template receives the VM through Replace instead of String.Format, so
                ' braces elsewhere in that template are left untouched.
                CommandLineAsync = My.Resources.PSSC_Reboot_VM_ByID_Asynchron.Replace("{0}", VMObject.Identifier)
            ElseIf Not String.IsNullOrEmpty(VMObject.Name) Then
                strVMID = VMObject.Name
                CommandLine = String.Format(My.Resources.PSSC_Get_VM_ByName, EscapePSSingleQuoted(VMObject.Name))
                CommandLineAsync = My.Resources.PSSC_Reboot_VM_ByName_Asynchron.Replace("{0}", EscapePSSingleQuoted(VMObject.Name))
            Else
                Return VEFunctionsResult.ErrorOccurred
            End If

            ' Shutdown and reboot need working guest tools: the VM is re-read with all properties,
            ' anything but ToolsOk gives VMToolsFailed, and a VM that cannot be found gives
            ' ErrorOccurred. The refreshed tools status is copied back onto the caller's VMObject
            ' either way.
            Select Case RequestedChange
                Case VMRequestedStateChange.ShutdownVM, VMRequestedStateChange.RebootVM
                    Dim vmRefreshed As VirtualMachine

                    If Not String.IsNullOrEmpty(VMObject.Identifier) Then
                        vmRefreshed = GetVirtualMachineOrTemplateViaPSHelper(p_PowershellHelper, VMObject.Identifier, True)
                    Else
                        vmRefreshed = GetVirtualMachineOrTemplateByNameViaPSHelper(p_PowershellHelper, VMObject.Name, True)
                    End If

                    If Not vmRefreshed Is Nothing Then
                        VMObject.ToolsStatus = vmRefreshed.ToolsStatus

                        Select Case vmRefreshed.ToolsStatus
                            Case VMToolsStatus.ToolsOk, VMToolsStatus.ToolsOk
                                'OK
                            Case Else
                                Return VEFunctionsResult.VMToolsFailed
                        End Select
                    Else
                        Return VEFunctionsResult.ErrorOccurred
                    End If
            End Select

            ' Each case checks the caller's PowerStatus, not a fresh read, and sets
            ' requestedPowerStatus for the wait loop. Example: PauseVM on a running VM runs lookup
            ' plus suspend and, when synchronous, waits for Paused; on a powered-off VM it returns
            ' PowerStateFailed without running anything.
            Select Case RequestedChange
                Case VMRequestedStateChange.RebootVM
                    If Not VMObject.PowerStatus = PowerState.PowerOn Then
                        Return VEFunctionsResult.PowerStateFailed
                    End If

                    ' Reboot is a single command that finds the VM itself, unlike the other cases,
                    ' which run a lookup followed by the action template.
                    strCommandArray = {CommandLineAsync}
                    requestedPowerStatus = PowerState.PowerOn 'the power state stays on after a restart

                Case VMRequestedStateChange.ShutdownVM
                    If Not VMObject.PowerStatus = PowerState.PowerOn Then
                        Return VEFunctionsResult.PowerStateFailed
                    End If

                    strCommandArray = {CommandLine, My.Resources.PSSC_Shutdown_VM_Asynchron}
                    requestedPowerStatus = PowerState.PowerOff

                ' PowerOn and Resume share one branch: Paused resumes, PowerOff or Suspended
                ' starts, and anything else, including Unknown, is rejected with PowerStateFailed.
                Case VMRequestedStateChange.PowerOnVM, VMRequestedStateChange.ResumeVM
                    Select Case VMObject.PowerStatus
                        Case PowerState.Paused
                            strCommandArray = {CommandLine, My.Resources.PSSC_Resume_VM_Asynchron}

                        Case PowerState.PowerOff, PowerState.Suspended
                            strCommandArray = {CommandLine, My.Resources.PSSC_Start_VM_Asynchron}

                        Case Else
                            'VM is on => no state change needed
                            Return VEFunctionsResult.PowerStateFailed
                    End Select

                    requestedPowerStatus = PowerState.PowerOn

                Case VMRequestedStateChange.PowerOffVM
                    If Not VMObject.PowerStatus = PowerState.PowerOn Then
                        Return VEFunctionsResult.PowerStateFailed
                    End If

                    strCommandArray = {CommandLine, My.Resources.PSSC_Stop_VM_Asynchron}
                    requestedPowerStatus = PowerState.PowerOff

                Case VMRequestedStateChange.PauseVM
                    If Not VMObject.PowerStatus = PowerState.PowerOn Then
                        Return VEFunctionsResult.PowerStateFailed
                    End If

                    strCommandArray = {CommandLine, My.Resources.PSSC_Suspend_VM_Asynchron}
                    requestedPowerStatus = PowerState.Paused

                Case VMRequestedStateChange.ResetVM
                    If Not VMObject.PowerStatus = PowerState.PowerOn Then
                        Return VEFunctionsResult.PowerStateFailed
                    End If

                    strCommandArray = {CommandLine, My.Resources.PSSC_Reset_VM_Asynchron}
                    requestedPowerStatus = PowerState.PowerOn

                Case VMRequestedStateChange.SaveStateVM
                    If Not VMObject.PowerStatus = PowerState.PowerOn Then
                        Return VEFunctionsResult.PowerStateFailed
                    End If

                    strCommandArray = {CommandLine, My.Resources.PSSC_SaveState_VM_Asynchron}
                    requestedPowerStatus = PowerState.Suspended

                ' DiscardSavedState runs regardless of the current state and waits for PowerOff
                ' when synchronous.
                Case VMRequestedStateChange.DiscardSavedStateVM
                    strCommandArray = {CommandLine, My.Resources.PSSC_DiscardSavedState_VM_Asynchron}
                    requestedPowerStatus = PowerState.PowerOff

            End Select

            Try
                ' A value outside the handled cases leaves strCommandArray Nothing, so no command
                ' runs and the flow continues with empty output.
                If Not strCommandArray Is Nothing Then
                    commandEntries = p_PowershellHelper.ExecuteCommands(strCommandArray)
                End If

                ' Asynchronous calls report Complete as soon as the commands ran, even without a
                ' job ID; the job is monitored only when one came back and events are enabled.
                If Asynchron Then
                    If Not commandEntries Is Nothing AndAlso commandEntries.Count > 0 Then
                        asyncID = commandEntries.Item(commandEntries.Count() - 1).Properties.Item("ID").Value.ToString()
                        If Not String.IsNullOrEmpty(asyncID) Then
                            ' Task identifier
                            If VEConnector.s_bSendEvents Then
                                EventCloneVMTaskIdentifier(asyncID)

                                StartMonitoringJob(New TaskEntry(asyncID, VMObject.Identifier, VMObject.Name, VMObject.DBIndex, p_PowershellHelper.VirtualEnvironment, TaskSuccessEvent.PowerStateRefresh))
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                LastErrorDescription = ex.Message
                Return VEFunctionsResult.ErrorOccurred
            End Try

            ' Don't wait to switch off the machine!
            If Asynchron Then Return VEFunctionsResult.Complete

            ' Synchronous wait: the VM is re-read every second until its PowerStatus equals
            ' requestedPowerStatus. retryCount rises after each miss and the loop gives up once it
            ' passes 30, i.e. after the 31st miss, roughly half a minute plus query time; any
            ' lookup error ends the wait with ErrorOccurred.
            Dim retryCount As Integer

            ' Wait till the Task is processed successfully (Timeout: 30 seconds)
            Do
                Try
                    Dim vm As VirtualMachine
                    If Not String.IsNullOrEmpty(VMObject.Identifier) Then
                        vm = GetVirtualMachineOrTemplateViaPSHelper(p_PowershellHelper, VMObject.Identifier, True)
                    Else
                        vm = GetVirtualMachineOrTemplateByNameViaPSHelper(p_PowershellHelper, VMObject.Name, True)
                    End If

                    If (True) = (Not vm Is Nothing AndAlso vm.PowerStatus = requestedPowerStatus) Then
                        Return VEFunctionsResult.Complete
                    Else
                        Thread.Sleep(1000)
                        retryCount += 1

                        If retryCount > 30 Then
                            Return VEFunctionsResult.ErrorOccurred
                        End If
                    End If

                Catch ex As Exception
                    Return VEFunctionsResult.ErrorOccurred
                End Try
            Loop
        End Function

        ''' <summary>
        ''' Doubles each single quote so the value can sit inside a single-quoted PowerShell
        ''' literal, e.g. it's becomes it''s; Nothing becomes an empty string.
        ''' </summary>
        Private Shared Function EscapePSSingleQuoted(ByVal p_Value As String) As String
            If p_Value Is Nothing Then Return String.Empty
            Return p_Value.Replace("'", "''")
        End Function

        ''' <summary>
        ''' Worker loop over the shared task list: each pass snapshots the list, queries each task's
        ''' SCVMM job and stops at the first task that is finished, timed out or untrackable. That
        ''' task is removed and reported with progress 50 and a (SuccessEvent, VM) pair, then the
        ''' pass repeats after a one-second sleep until the list is empty or cancellation is
        ''' requested. Frequent ReportProgress(1) calls keep m_Heartbeat fresh for
        ''' StartMonitoringJob. Any exception ends the loop silently, leaving a restart to
        ''' RunWorkerCompleted.
        ''' </summary>
        Private Shared Sub m_bgwMonitoringjob_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
            Dim bLoopFinished As Boolean
            ' This local helper shadows the instance field of the same name; it is reused across
            ' tasks and passes for as long as server address, username and password stay the same.
            Dim m_PowerShellHelper As CPowershellHelper = Nothing

            Try
                Dim bgwm As BackgroundWorker = CType(sender, BackgroundWorker)
                Dim FinishedTaskEntry As TaskEntry = Nothing

                ' Count is read without the lock; entries that ProgressChanged adds meanwhile keep
                ' the loop alive on the next check.
                While m_lstTasks.Count <> 0
                    bgwm.ReportProgress(1)

                    If bgwm.CancellationPending Then
                        Exit While
                    End If

                    'since there can be added A Task in a different thread => prevent from Enumerating Error
                    Dim ThreadSaveTaskListCopy(m_lstTasks.Count) As TaskEntry
                    ' The first declaration sizes the array Count + 1; CreateInstance replaces it
                    ' with one of exactly Count slots, e.g. 3 pending tasks give an array of
                    ' length 3 that CopyTo fills under the lock.
                    ThreadSaveTaskListCopy = DirectCast(Array.CreateInstance(GetType(TaskEntry), ThreadSaveTaskListCopy.Length - 1), TaskEntry())

                    SyncLock m_lstTasks
                        m_lstTasks.CopyTo(0, ThreadSaveTaskListCopy, 0, ThreadSaveTaskListCopy.Length)
                    End SyncLock
                    For Each CurrentTaskEntry As TaskEntry In ThreadSaveTaskListCopy
                        bgwm.ReportProgress(1)

                        If CurrentTaskEntry Is Nothing Then
                            Continue For
                        End If

                        ' TimeStamp is set from Environment.TickCount on a task's first visit;
                        ' afterwards a task older than one hour (3,600,000 ms) is reported and
                        ' dropped. Example: TimeStamp 1,000,000 and TickCount 4,700,000 give a
                        ' limit of 1,100,000, so the task has timed out.
                        bLoopFinished = False


                        '******** CurrentTaskEntry.TimeStamp ***************************
                        If CurrentTaskEntry.TimeStamp = 0 Then
                            CurrentTaskEntry.TimeStamp = Environment.TickCount
                        ElseIf CurrentTaskEntry.TimeStamp < (Environment.TickCount - 1 * 60 * 60 * 1000) Then
                            VEConnector.EventTaskErrorOccurred(CurrentTaskEntry.VMName, "The task " & vbCrLf & vbCrLf & CurrentTaskEntry.ToString() & vbCrLf & vbCrLf & " has reached the timeout of 60 minutes.", CurrentTaskEntry.VMName, Nothing, CurrentTaskEntry.VirtualEnvironment.ServerAddress)

                            ' stop because the 1-hour timeout was reached
                            bLoopFinished = True
                        End If
                        '***************************************************************


                        bgwm.ReportProgress(1)

                        ' Remembered before any exit from the inner loop, so the task that ended
                        ' the pass is the one removed below.
                        FinishedTaskEntry = CurrentTaskEntry

                        Dim currentVMVE As VirtualEnvironment = CurrentTaskEntry.VirtualEnvironment
                        ' A task without an environment or server address is dropped at once
                        ' without querying SCVMM.
                        If currentVMVE Is Nothing OrElse String.IsNullOrEmpty(currentVMVE.ServerAddress) Then
                            bLoopFinished = True
                            Exit For
                        End If

                        ' A new helper is made only when the task's server or credentials differ
                        ' from the current helper's, so consecutive tasks on one server share a
                        ' connection.
                        If m_PowerShellHelper Is Nothing OrElse m_PowerShellHelper.ConnectedAddress <> currentVMVE.ServerAddress _
                                OrElse m_PowerShellHelper.Username <> currentVMVE.Username _
                                OrElse m_PowerShellHelper.Password <> currentVMVE.Password Then

                            'Connect!
                            bgwm.ReportProgress(1)

                            m_PowerShellHelper = New CPowershellHelper(currentVMVE)

                            bgwm.ReportProgress(1)

                            m_PowerShellHelper.PrepareForSCVMM()
                        End If

                        bgwm.ReportProgress(1)

                        ' Status is requested for the job ID; the VM identifier is passed along,
                        ' but GetTaskStatusViaPSHelper only uses the job ID.
                        Dim TaskEndState As TaskItemComplete = DirectCast(GetTaskStatusViaPSHelper(m_PowerShellHelper, CurrentTaskEntry.TaskIdentifier, CurrentTaskEntry.VMIdentifier, VEStructureTypes.InfrastructureObject), TaskItemComplete)
                        bgwm.ReportProgress(1)

                        ' No status, or a status without a task ID, means the job cannot be
                        ' tracked, so the task is removed.
                        If TaskEndState Is Nothing OrElse String.IsNullOrEmpty(TaskEndState.TaskIdentifier) Then
                            bLoopFinished = True
                        Else
                            Dim Clone As VirtualMachine = Nothing

                            ' Failed and cancelled jobs raise an error event and still report a
                            ' VM, read through the job's result object or the task's VM
                            ' identifier, or built as a name-only VirtualMachine when neither is
                            ' found.
                            If TaskEndState.State = TaskStatus.ErrorOccurred OrElse TaskEndState.State = TaskStatus.Cancelled Then
                                VEConnector.EventTaskErrorOccurred(CurrentTaskEntry.VMName & ":" & TaskEndState.EntityName, TaskEndState.ErrorMessage, CurrentTaskEntry.VMIdentifier, Nothing, CurrentTaskEntry.VirtualEnvironment.ServerAddress)

                                bgwm.ReportProgress(1)
                                'read the object of the failed task
                                If Not String.IsNullOrEmpty(TaskEndState.EntityIdentifier) Then
                                    Clone = GetVirtualMachineOrTemplateViaPSHelper(m_PowerShellHelper, TaskEndState.EntityIdentifier, True)
                                Else
                                    Clone = GetVirtualMachineOrTemplateViaPSHelper(m_PowerShellHelper, CurrentTaskEntry.VMIdentifier, True)
                                End If

                                If Clone Is Nothing Then
                                    Clone = New VirtualMachine(CurrentTaskEntry.VMName, False)
                                End If

                                Clone.DBIndex = CurrentTaskEntry.VMDBIndex
                                bLoopFinished = True
                                e.Result = New KeyValuePair(Of TaskSuccessEvent, VirtualMachine)(CurrentTaskEntry.SuccessEvent, Clone)
                            ElseIf TaskEndState.State = TaskStatus.Queued Then
                                ' A job that is still not found is reported as Queued; ten minutes
                                ' (600,000 ms) after the task's first visit it is given up with an
                                ' error event.
                                If ((CurrentTaskEntry.TimeStamp > 0) AndAlso (CurrentTaskEntry.TimeStamp < (Environment.TickCount - 10 * 60 * 1000))) Then
                                    VEConnector.EventTaskErrorOccurred(CurrentTaskEntry.VMName, TaskEndState.ErrorMessage, CurrentTaskEntry.VMName, Nothing, String.Empty)

                                    ' stop because the 10-minute timeout was reached
                                    bLoopFinished = True
                                End If
                            ElseIf TaskEndState.State = TaskStatus.Success Then
                                'end read - task = completed
                                Select Case CurrentTaskEntry.SuccessEvent
                                    ' Create, clone and follow-up tasks read the new VM through
                                    ' the job's ResultObjectID with all properties, falling back
                                    ' to a search by the task's VM name.
                                    Case TaskSuccessEvent.SendVMPropertiesAfterClone, TaskSuccessEvent.SendVMPropertiesAfterCreate, TaskSuccessEvent.StartFollowUp
                                        'Cloned VM boot event!
                                        If Not String.IsNullOrEmpty(TaskEndState.EntityIdentifier) Then
                                            Clone = GetVirtualMachineOrTemplateViaPSHelper(m_PowerShellHelper, TaskEndState.EntityIdentifier, True)
                                        Else
                                            'the task returned no object, so search by name
                                            Clone = GetVirtualMachineOrTemplateByNameViaPSHelper(m_PowerShellHelper, CurrentTaskEntry.VMName, True)
                                        End If
                                        bLoopFinished = True
                                    ' PowerOnAndRefreshProperties searches by the task's VM name
                                    ' rather than by the job's result object.
                                    Case TaskSuccessEvent.PowerOnAndRefreshProperties
                                        Clone = GetVirtualMachineOrTemplateByNameViaPSHelper(m_PowerShellHelper, CurrentTaskEntry.VMName, True)
                                        bLoopFinished = True
                                    ' A deleted VM cannot be read back, so a VirtualMachine
                                    ' carrying only the stored name and identifier is reported
                                    ' instead.
                                    Case TaskSuccessEvent.NotifyDeleted
                                        'Nothing to expect here!
                                        Clone = New VirtualMachine(CurrentTaskEntry.VMName, False)
                                        Clone.Identifier = CurrentTaskEntry.VMIdentifier
                                        bLoopFinished = True
                                    Case Else
                                        Clone = GetVirtualMachineOrTemplateViaPSHelper(m_PowerShellHelper, CurrentTaskEntry.VMIdentifier, True)
                                        bLoopFinished = True
                                End Select

                                ' DBIndex and the task's environment are copied onto the VM so
                                ' ProgressChanged can find its settings row and reconnect to the
                                ' same server.
                                If Not Clone Is Nothing Then
                                    Clone.DBIndex = CurrentTaskEntry.VMDBIndex
                                    Clone.VMVirtualEnvironment = currentVMVE
                                End If

                                If bLoopFinished Then
                                    e.Result = New KeyValuePair(Of TaskSuccessEvent, VirtualMachine)(CurrentTaskEntry.SuccessEvent, Clone)
                                End If
                            End If
                        End If

                        bgwm.ReportProgress(1)

                        ' Running or Unknown jobs leave bLoopFinished False, so the pass moves on
                        ' to the next task and this one is checked again on the next pass.
                        If bLoopFinished Then Exit For

                        If bgwm.CancellationPending Then
                            'Quit Loop so long it takes!
                            Exit While
                        End If
                    Next

                    ' At most one task is removed per pass; the remaining tasks are revisited
                    ' after the one-second sleep.
                    If bLoopFinished And (Not FinishedTaskEntry Is Nothing) Then
                        'End while and Return to main function
                        SyncLock m_lstTasks
                            m_lstTasks.Remove(FinishedTaskEntry)
                        End SyncLock
                        bgwm.ReportProgress(1)
                        ' Progress 50 is the only value ProgressChanged acts on; the
                        ' (SuccessEvent, VM) pair travels in UserState.
                        bgwm.ReportProgress(50, e.Result)
                    End If

                    bgwm.ReportProgress(1)

                    Thread.Sleep(1000)
                End While

                ' 100 marks the end of the loop; ProgressChanged only refreshes the heartbeat for
                ' it.
                bgwm.ReportProgress(100)
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Runs for every report from the worker: it always refreshes m_Heartbeat and, for progress
        ''' 50, acts on the (SuccessEvent, VM) pair. StartFollowUp runs or resumes the stored
        ''' network follow-up script and queues the next job directly into m_lstTasks; the other
        ''' events raise the matching base-class event or start the VM. Every exception is swallowed
        ''' so a failing handler cannot stop the worker.
        ''' </summary>
        Private Shared Sub m_bgwMonitoringJob_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
            Try
                m_Heartbeat = DateTime.Now
                If e.ProgressPercentage = 50 Then
                    '->Do add results to Trees...
                    If e.UserState Is Nothing Then
                        Return
                    End If

                    Dim TaskCompleteResults As KeyValuePair(Of TaskSuccessEvent, VirtualMachine) = DirectCast(e.UserState, KeyValuePair(Of TaskSuccessEvent, VirtualMachine))

                    ' A result without a VM is ignored; otherwise the VM's Clone is used from here
                    ' on.
                    If Not TaskCompleteResults.Value Is Nothing Then
                        Dim vmNewItem As VirtualMachine = DirectCast(TaskCompleteResults.Value.Clone, VirtualMachine)
                        Dim StartEvent As TaskSuccessEvent = TaskCompleteResults.Key
                        Select Case StartEvent
                            Case TaskSuccessEvent.StartFollowUp
                                'start set properties after Clone Template to VM

                                Dim vCentralDB As IDataAccess
                                Dim dictVESettings As Dictionary(Of VESettings, String)
                                Dim strCreateTaskIdentifier As String = Nothing
                                Dim strSetVMTaskIdentifier As String = Nothing
                                Dim strCommand As String = Nothing
                                Dim taskEntryClone As TaskEntry
                                Dim jobnbr As Collection(Of PSObject) = Nothing

                                ' Settings are read by the VM's DBIndex, which for a clone is the
                                ' tree node ID under which CloneVM stored the follow-up script.
                                vCentralDB = VEDataAccessFactorySQL.GetInstance.GetDataAccess

                                Try
                                    dictVESettings = vCentralDB.GetSettingsDictionary(vmNewItem.DBIndex, VirtualEnvironmentType.Microsoft)
                                    ' A stored follow-up ID means the script has already run, so
                                    ' that job is monitored again instead of running the script a
                                    ' second time.
                                    dictVESettings.TryGetValue(VESettings.ClientServerCreateTaskFollowUpID, strSetVMTaskIdentifier)
                                    If String.IsNullOrEmpty(strSetVMTaskIdentifier) Then
                                        dictVESettings.TryGetValue(VESettings.ClientServerCreateTaskFollowUpScript, strCommand)
                                        ' With no script, a failed VM or no identifier, the script
                                        ' is skipped; monitoring falls back to the stored create
                                        ' task ID, and without one the follow-up ends here.
                                        If String.IsNullOrEmpty(strCommand) OrElse vmNewItem.PowerStatus = PowerState.Failed OrElse String.IsNullOrEmpty(vmNewItem.Identifier) Then
                                            'no set, so add read relieve 
                                            dictVESettings.TryGetValue(VESettings.ClientServerCreateTaskID, strCreateTaskIdentifier)
                                            If String.IsNullOrEmpty(strCreateTaskIdentifier) Then
                                                Return
                                            Else
                                                taskEntryClone = New TaskEntry(strCreateTaskIdentifier, vmNewItem.DBIndex.ToString, vmNewItem.Name, vmNewItem.DBIndex, vmNewItem.VMVirtualEnvironment, TaskSuccessEvent.SendVMPropertiesAfterClone)

                                                SyncLock m_lstTasks
                                                    m_lstTasks.Add(taskEntryClone)
                                                End SyncLock
                                            End If
                                        Else
                                            Try
                                                ' Placeholders in the stored script are filled with
                                                ' the new VM's identifier, and the script runs on a
                                                ' helper created and disposed just for it; errors
                                                ' raise a task error event with a readable message.
                                                strCommand = String.Format(strCommand, vmNewItem.Identifier)

                                                'connect to environment of cloned vm

                                                Dim powershellHelper As New CPowershellHelper(vmNewItem.VMVirtualEnvironment)
                                                Try
                                                    powershellHelper.PrepareForSCVMM()
                                                    jobnbr = powershellHelper.ExecuteCommand(strCommand, False)
                                                Finally
                                                    If Not powershellHelper Is Nothing Then
                                                        powershellHelper.Dispose()
                                                    End If
                                                End Try

                                            Catch ex As Exception

                                                VEConnector.EventTaskErrorOccurred(vmNewItem.Name, GetReadableSCVMMError(ex.Message), String.Empty, Nothing, vmNewItem.VMVirtualEnvironment.ServerAddress)
                                            End Try

                                            ' The follow-up job's ID is stored as both FollowUpID
                                            ' and CreateTaskID, so a later StartFollowUp for this
                                            ' VM resumes monitoring rather than rerunning the
                                            ' script.
                                            If Not jobnbr Is Nothing AndAlso jobnbr.Count > 0 Then
                                                Try
                                                    strCreateTaskIdentifier = jobnbr.Item(jobnbr.Count() - 1).Properties.Item("ID").Value.ToString()
                                                    If Not String.IsNullOrEmpty(strCreateTaskIdentifier) Then
                                                        'start First read relieve after creating machine
                                                        vCentralDB.SetSetting(vmNewItem.DBIndex, VirtualEnvironmentType.Microsoft, VESettings.ClientServerCreateTaskFollowUpID, strCreateTaskIdentifier, selbeTixUser.GetUserIdentity.FullName)
                                                        vCentralDB.SetSetting(vmNewItem.DBIndex, VirtualEnvironmentType.Microsoft, VESettings.ClientServerCreateTaskID, strCreateTaskIdentifier, selbeTixUser.GetUserIdentity.FullName)


                                                        EventCloneVMTaskIdentifier(strCreateTaskIdentifier)

                                                        Dim Value As String = String.Empty
                                                        dictVESettings.TryGetValue(VESettings.TemplatePowerOnByCreate, Value)
                                                        ' Only the exact value "1" powers the VM on; the
                                                        ' start is asynchronous over another temporary
                                                        ' helper that is disposed afterwards.
                                                        If String.Compare(Value, "1") = 0 Then
                                                            'Start VM when PowerOn is defined

                                                            Dim newVmHelper As New CPowershellHelper(vmNewItem.VMVirtualEnvironment)
                                                            Try
                                                                newVmHelper.PrepareForSCVMM()
                                                                StartVMViaPSHelper(newVmHelper, vmNewItem, True)
                                                            Finally
                                                                If Not newVmHelper Is Nothing Then
                                                                    newVmHelper.Dispose()
                                                                End If
                                                            End Try
                                                        End If

                                                        ' Added directly rather than through
                                                        ' StartMonitoringJob; the worker's loop or
                                                        ' RunWorkerCompleted picks it up while the list is
                                                        ' non-empty.
                                                        taskEntryClone = New TaskEntry(strCreateTaskIdentifier, vmNewItem.DBIndex.ToString, vmNewItem.Name, vmNewItem.DBIndex, vmNewItem.VMVirtualEnvironment, TaskSuccessEvent.SendVMPropertiesAfterClone)
                                                        SyncLock m_lstTasks
                                                            m_lstTasks.Add(taskEntryClone)
                                                        End SyncLock
                                                    End If
                                                Catch ex As Exception
                                                    VEConnector.EventTaskErrorOccurred(vmNewItem.Name, GetReadableSCVMMError(ex.Message), String.Empty, Nothing, vmNewItem.VMVirtualEnvironment.ServerAddress)
                                                End Try
                                            End If
                                        End If
                                    Else
                                        EventCloneVMTaskIdentifier(strSetVMTaskIdentifier)
                                        taskEntryClone = New TaskEntry(strSetVMTaskIdentifier, vmNewItem.DBIndex.ToString, vmNewItem.Name, vmNewItem.DBIndex, vmNewItem.VMVirtualEnvironment, TaskSuccessEvent.SendVMPropertiesAfterClone)
                                        SyncLock m_lstTasks
                                            m_lstTasks.Add(taskEntryClone)
                                        End SyncLock
                                    End If
                                Finally
                                    If Not vCentralDB Is Nothing Then
                                        vCentralDB.Dispose()
                                    End If
                                End Try

                            ' Create and clone completion raise different events with the same VM.
                            Case TaskSuccessEvent.SendVMPropertiesAfterClone, TaskSuccessEvent.SendVMPropertiesAfterCreate
                                If TaskCompleteResults.Key = TaskSuccessEvent.SendVMPropertiesAfterCreate Then
                                    EventCreateVMTaskComplete(vmNewItem)
                                Else
                                    EventCloneVMTaskComplete(vmNewItem)
                                End If
                            ' Starts the VM asynchronously over a temporary helper that is
                            ' disposed afterwards; the start's own result is not checked.
                            Case TaskSuccessEvent.PowerOnAndRefreshProperties
                                ' start the VM
                                Dim newVmHelper As New CPowershellHelper(vmNewItem.VMVirtualEnvironment)
                                Try
                                    newVmHelper.PrepareForSCVMM()
                                    StartVMViaPSHelper(newVmHelper, vmNewItem, True)
                                Finally
                                    If Not newVmHelper Is Nothing Then
                                        newVmHelper.Dispose()
                                    End If
                                End Try

                            Case TaskSuccessEvent.PowerStateRefresh
                                EventRefreshVMPowerStatus(vmNewItem)

                            Case TaskSuccessEvent.RefreshVMProperties
                                EventRefreshChildProperties(vmNewItem)

                            Case TaskSuccessEvent.NotifyDeleted
                                EventObjectChildDeleted(vmNewItem.Identifier)

                            Case Else
                        End Select
                    End If
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Restarts monitoring after half a second while tasks remain, through
        ''' StartMonitoringJob(Nothing); that call only starts the worker when this handler runs on
        ''' a foreground thread.
        ''' </summary>
        Private Shared Sub m_bgwMonitoringjob_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
            If m_lstTasks.Count > 0 Then
                System.Threading.Thread.Sleep(500)
                StartMonitoringJob(Nothing)
            End If
        End Sub

#End Region

#Region "Not Implemented"

        ''' <summary>
        ''' Creating VMs from scratch is not offered by this connector; both overloads report
        ''' failure without contacting SCVMM.
        ''' </summary>
        Public Overrides Function CreateVM(ByVal CreateProperties As CreatePropertiesToCommit, ByRef CreateTaskIdentifier As String) As Boolean
            Return False
        End Function

        Public Overrides Function CreateVM(ByVal CreateProperties As CreatePropertiesToCommit) As Boolean
            Return False
        End Function

        Public Overrides Function ConvertTemplateInVM(ByVal ParentStructureItems As PropertiesToCommit, ByVal VMObject As VirtualMachine) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Instance wrapper around GetTaskStatusViaPSHelper: an empty task ID gives an empty item,
        ''' and a failed connection gives an ErrorOccurred item whose message names the environment
        ''' type and server address, instead of an exception.
        ''' </summary>
        Public Overrides Function GetTaskStatus(ByVal p_TaskIdentifier As String, ByVal p_ObjectIdentifier As String, ByVal p_ObjectType As VEStructureTypes) As TaskItem

            Dim returnItem As New TaskItemComplete()
            If String.IsNullOrEmpty(p_TaskIdentifier) Then Return returnItem

            returnItem.TaskIdentifier = p_TaskIdentifier

            If m_PowerShellHelper Is Nothing OrElse Not m_PowerShellHelper.IsPowerShellAvailable Then
                If Not ConnectEnvironment() Then
                    returnItem.ErrorMessage = String.Format(MainResources.GetString("ErrorConnectEnvironment"), Me.MyType.ToString(), m_clsEnvironment.ServerAddress)

                    returnItem.State = TaskStatus.ErrorOccurred
                    Return returnItem
                End If
            End If

            Return GetTaskStatusViaPSHelper(m_PowerShellHelper, p_TaskIdentifier, p_ObjectIdentifier, p_ObjectType)
        End Function

        ''' <summary>
        ''' Queries one SCVMM job by ID and maps its properties onto a TaskItemComplete. A job query
        ''' that returns nothing is reported as Queued, so monitors keep waiting; exceptions become
        ''' an ErrorOccurred item carrying the exception message.
        ''' </summary>
        Private Shared Function GetTaskStatusViaPSHelper(p_PowershellHelper As CPowershellHelper, ByVal p_TaskIdentifier As String, ByVal p_ObjectIdentifier As String, ByVal p_ObjectType As VEStructureTypes) As TaskItem
            Dim returnItem As New TaskItemComplete()
            If String.IsNullOrEmpty(p_TaskIdentifier) Then Return returnItem

            Dim CommandBuilder As New StringBuilder()

            Try
                returnItem.TaskIdentifier = p_TaskIdentifier

                ' The ID is escaped into a single-quoted literal; the job is stored in $Job and
                ' echoed, so the output contains the job object.
                CommandBuilder.AppendFormat("$Job=Get-SCJob -ID '{0}'", EscapePSSingleQuoted(p_TaskIdentifier))
                CommandBuilder.AppendLine()
                CommandBuilder.AppendLine("$Job")

                If p_PowershellHelper Is Nothing Then
                    returnItem.ErrorMessage = String.Format(MainResources.GetString("ErrorConnectEnvironment"), String.Empty)
                    returnItem.State = TaskStatus.ErrorOccurred
                    Return returnItem
                End If

                Dim taskObjects As Collection(Of PSObject) = p_PowershellHelper.ExecuteCommand(CommandBuilder.ToString, False)
                If taskObjects Is Nothing OrElse taskObjects.Count = 0 OrElse taskObjects.Item(taskObjects.Count() - 1) Is Nothing Then
                    'no job found (yet) --> maybe a timeout or failure.
                    returnItem.State = TaskStatus.Queued
                    Return returnItem
                End If

                For Each jobObject As PSObject In taskObjects
                    With jobObject
                        ' Properties are applied in enumeration order, so when both Name and
                        ' Description exist the later one ends up in TaskDescription.
                        For Each psProperty As PSPropertyInfo In .Properties
                            Select Case psProperty.Name
                                Case "StartTime"
                                    returnItem.StartTime = Convert.ToDateTime(psProperty.Value)

                                Case "EndTime"
                                    returnItem.EndTime = Convert.ToDateTime(psProperty.Value)

                                Case "Name", "Description"
                                    returnItem.TaskDescription = psProperty.Value.ToString()

                                Case "ResultObjectTypeName"
                                    If Not psProperty.Value Is Nothing Then returnItem.EntityObjectToString = psProperty.Value.ToString()

                                Case "ResultName"
                                    If Not psProperty.Value Is Nothing Then returnItem.EntityName = psProperty.Value.ToString()

                                Case "ResultObjectID"
                                    If Not psProperty.Value Is Nothing Then returnItem.EntityIdentifier = psProperty.Value.ToString()

                                Case "Owner"
                                    returnItem.ReasonUsername = psProperty.Value.ToString()

                                Case "Status"
                                    Select Case psProperty.Value.ToString()
                                        ' Example: Status "SucceedWithInfo" becomes Success and
                                        ' "Canceled" becomes Cancelled; any unlisted status
                                        ' becomes Unknown, which the monitor keeps polling like
                                        ' Running.
                                        Case "Completed", "SucceedWithInfo"
                                            returnItem.State = TaskStatus.Success

                                        Case "Failed"
                                            returnItem.State = TaskStatus.ErrorOccurred

                                        Case "Running"
                                            returnItem.State = TaskStatus.Running

                                        Case "Canceled"
                                            returnItem.State = TaskStatus.Cancelled

                                        Case Else
                                            returnItem.State = TaskStatus.Unknown
                                    End Select

                                Case "ProgressValue"
                                    returnItem.Progress = Convert.ToInt32(psProperty.Value)

                                Case "ErrorInfo"
                                    ' ErrorInfo goes through GetReadableSCVMMError, which replaces
                                    ' the text with a resource string for its error code when one
                                    ' exists.
                                    returnItem.ErrorMessage = GetReadableSCVMMError(psProperty.Value.ToString())

                                Case "StatusString"
                                    If Not psProperty.Value Is Nothing Then
                                        returnItem.StateDescription = psProperty.Value.ToString
                                    End If
                            End Select
                        Next
                    End With
                Next

            Catch ex As Exception
                returnItem.ErrorMessage = ex.Message
                returnItem.State = TaskStatus.ErrorOccurred
            End Try

            Return returnItem
        End Function

        Public Overrides Function ConvertVMInTemplate(ByVal VMObject As VirtualMachine) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Builds the infrastructure tree as a SortedList keyed by identifier: one HostSystem item
        ''' per host with its datastores and networks, one LibraryServer item per library server,
        ''' and the library shares attached to their servers. Three list queries run up front; each
        ''' host then costs two further queries for its network items and logical networks. A failed
        ''' connection returns an empty list.
        ''' </summary>
        Public Overrides Function GetEnvironmentInfrastructure() As System.Collections.Generic.SortedList(Of String, VEStructureItem)
            Dim colLHostList As Collection(Of PSObject)
            Dim colLLibraryServes As Collection(Of PSObject)
            Dim colLibrarShares As Collection(Of PSObject)
            Dim lstInfrastructure As New SortedList(Of String, VEStructureItem)
            Dim VehostItem As VEStructureItem

            If m_PowerShellHelper Is Nothing OrElse Not m_PowerShellHelper.IsPowerShellAvailable Then
                If Not ConnectEnvironment() Then
                    Return lstInfrastructure
                End If
            End If

            'Get Hosts
            colLHostList = m_PowerShellHelper.ExecuteCommand(My.Resources.PSSC_Get_AllHosts, False)

            colLLibraryServes = m_PowerShellHelper.ExecuteCommand(My.Resources.PSSC_Get_AllLibraryServers, False)


            colLibrarShares = m_PowerShellHelper.ExecuteCommand(My.Resources.PSSC_Get_AllLibraryShares, False)

            If Not colLHostList Is Nothing AndAlso colLHostList.Count > 0 Then
                For Each LibraryShare As PSObject In colLHostList
                    VehostItem = New VEStructureItem(LibraryShare.Properties(HostProperties.Name.ToString).Value.ToString(), LibraryShare.Properties(HostProperties.ID.ToString).Value.ToString(), VEStructureTypes.HostSystem)
                    VehostItem.VEType = VirtualEnvironmentType.Microsoft

                    ' Capacities arrive in bytes and are shown in GB with two decimals; e.g.
                    ' TotalStorageCapacity 2199023255552 gives CapacityTotal 2048.00.
                    VehostItem.CapacityTotal = Convert.ToDecimal(LibraryShare.Properties(HostProperties.TotalStorageCapacity.ToString).Value)
                    ' Check if DisplayCapacity is 0, because of the performing divison by 0.
                    If Not VehostItem.CapacityTotal = 0 Then
                        VehostItem.CapacityTotal = Decimal.Round(VehostItem.CapacityTotal / 1024 / 1024 / 1024, 2)
                    End If

                    VehostItem.CapacityFree = Convert.ToDecimal(LibraryShare.Properties(HostProperties.AvailableStorageCapacity.ToString).Value)
                    If Not VehostItem.CapacityFree = 0 Then
                        ' CapacityFreeInKB is derived from the raw byte value before CapacityFree
                        ' is converted to GB; e.g. 1073741824 free bytes give 1048576 KB and 1.00
                        ' GB. With 0 free bytes CapacityFreeInKB keeps its default.
                        VehostItem.CapacityFreeInKB = Convert.ToInt64(Decimal.Round(VehostItem.CapacityFree / 1024, 0))
                        VehostItem.CapacityFree = Decimal.Round(VehostItem.CapacityFree / 1024 / 1024 / 1024, 2)
                    End If
                    ' The display text is "Name (platform) <FreeSpace> free (total)
                    ' <DatastoreUnit>" using the GB figures computed above.
                    VehostItem.DisplayName = VehostItem.Name & " (" & LibraryShare.Properties(HostProperties.VirtualizationPlatform.ToString).Value.ToString & ") " & EnvironmentSpecificStrings.GetString("FreeSpace") & " " & VehostItem.CapacityFree.ToString & " (" & VehostItem.CapacityTotal.ToString & ") " & EnvironmentSpecificStrings.GetString("DatastoreUnit")


                    VehostItem.Datastores = New SortedList(Of String, VEStructureItem)

                    'Get Disks of Hosts
                    Dim ChildItem As VEStructureItem
                    ' DiskVolumes and VMPaths must be PSObjects wrapping ArrayLists; any other
                    ' shape fails the casts and the exception leaves this method.
                    For Each LibraryDisk As PSObject In DirectCast(CType(LibraryShare.Properties(HostProperties.DiskVolumes.ToString).Value, PSObject).BaseObject, ArrayList)
                        ChildItem = New VEStructureItem(LibraryDisk.Properties(DiskVolumeProperties.Name.ToString).Value.ToString(), LibraryDisk.Properties(DiskVolumeProperties.ID.ToString).Value.ToString(), VEStructureTypes.Datastore)
                        ChildItem.VEType = VirtualEnvironmentType.Microsoft


                        ChildItem.CapacityTotal = (Convert.ToDecimal(LibraryDisk.Properties(DiskVolumeProperties.Capacity.ToString).Value))
                        ' Check if DisplayCapacity is 0, because of the performing divison by 0.
                        If Not ChildItem.CapacityTotal = 0 Then
                            ChildItem.CapacityTotal = Decimal.Round(ChildItem.CapacityTotal / 1024 / 1024 / 1024, 2)
                        End If
                        ChildItem.CapacityFree = (Convert.ToDecimal(LibraryDisk.Properties(DiskVolumeProperties.FreeSpace.ToString).Value))
                        If Not ChildItem.CapacityFree = 0 Then
                            ChildItem.CapacityFreeInKB = Convert.ToInt64(Decimal.Round(ChildItem.CapacityFree / 1024, 0))
                            ChildItem.CapacityFree = Decimal.Round(ChildItem.CapacityFree / 1024 / 1024 / 1024, 2)
                        End If
                        ChildItem.DisplayName = ChildItem.Name & " " & EnvironmentSpecificStrings.GetString("FreeSpace") & " " & ChildItem.CapacityFree.ToString & " (" & ChildItem.CapacityTotal.ToString & ") " & EnvironmentSpecificStrings.GetString("DatastoreUnit")

                        ' A volume becomes a datastore only if at least one of the host's VM paths
                        ' starts with its name; matching paths are stored as both key and value.
                        ' Example: volume D:\ with VM path D:\VMs is kept, while a volume without
                        ' any VM path is dropped.
                        For Each sVMPath As String In DirectCast(CType(LibraryShare.Properties(HostProperties.VMPaths.ToString).Value, PSObject).BaseObject, ArrayList)
                            If sVMPath.StartsWith(ChildItem.Name) Then
                                If ChildItem.Properties Is Nothing Then ChildItem.Properties = New Dictionary(Of String, Object)
                                If Not ChildItem.Properties.ContainsKey(sVMPath) Then ChildItem.Properties.Add(sVMPath, sVMPath)
                            End If
                        Next

                        If Not ChildItem.Properties Is Nothing AndAlso ChildItem.Properties.Count > 0 Then VehostItem.Datastores.Add(ChildItem.Identifier, ChildItem)
                    Next

                    'Get logical networks and VM networks of the host (VM cluster - VMHostGroup)
                    Dim sVMHostGroup As String = LibraryShare.Properties(HostProperties.VMHostGroup.ToString).Value.ToString()
                    Dim vmnetworkAssignedToHost As Collection(Of PSObject) = Nothing
                    ' The query is formatted with the host's name and ID; its output mixes
                    ' LogicalNetwork and VMNetwork objects, told apart by ObjectType.
                    vmnetworkAssignedToHost = m_PowerShellHelper.ExecuteCommand(String.Format(My.Resources.PSSC_Get_VMNetworkItemsOfHost, VehostItem.Name, VehostItem.Identifier), False)

                    Dim logicalNetworks As New List(Of MSHLogicalNetwork)
                    Dim logicalNetworkDefinitions As New List(Of MSHLogicalNetworkDefinition)
                    Dim vmNetworks As New List(Of MSHVMNetwork)
                    If Not vmnetworkAssignedToHost Is Nothing Then
                        For Each networkItem As PSObject In vmnetworkAssignedToHost
                            Dim strVmNetworkName As String = Nothing
                            If Not networkItem.Properties("Name") Is Nothing Then
                                strVmNetworkName = networkItem.Properties("Name").Value.ToString()
                            End If

                            Dim strID As String = Nothing
                            If Not networkItem.Properties("ID") Is Nothing Then
                                strID = networkItem.Properties("ID").Value.ToString()
                            End If

                            Dim objectType As String = Nothing
                            If Not networkItem.Properties("ObjectType") Is Nothing Then
                                objectType = networkItem.Properties("ObjectType").Value.ToString()
                            End If

                            ' Items of any other ObjectType, or without one, are skipped.
                            Select Case objectType
                                Case "LogicalNetwork"
                                    ' Each LogicalNetwork becomes an MSHLogicalNetwork with its
                                    ' definitions, host group paths and subnet VLans; every value
                                    ' is taken only when it has the expected type.
                                    Dim logicalNetwork As New MSHLogicalNetwork(strVmNetworkName, strID)

                                    If Not networkItem.Properties("NetworkVirtualizationEnabled") Is Nothing Then
                                        If TypeOf networkItem.Properties("NetworkVirtualizationEnabled").Value Is Boolean Then
                                            logicalNetwork.NetworkVirtualizationEnabled = CType(networkItem.Properties("NetworkVirtualizationEnabled").Value, Boolean)
                                        End If
                                    End If

                                    If Not networkItem.Properties("IsLogicalNetworkDefinitionIsolated") Is Nothing Then
                                        If TypeOf networkItem.Properties("IsLogicalNetworkDefinitionIsolated").Value Is Boolean Then
                                            logicalNetwork.IsLogicalNetworkDefinitionIsolated = CType(networkItem.Properties("IsLogicalNetworkDefinitionIsolated").Value, Boolean)
                                        End If
                                    End If

                                    If Not networkItem.Properties("LogicalNetDefs") Is Nothing Then
                                        If TypeOf networkItem.Properties("LogicalNetDefs").Value Is PSObject Then
                                            Dim logicalNetDefPSObject As PSObject = CType(networkItem.Properties("LogicalNetDefs").Value, PSObject)

                                            Dim logicalNetDefBaseObject As Object = logicalNetDefPSObject.BaseObject

                                            If TypeOf logicalNetDefBaseObject Is ArrayList Then
                                                Dim logicalNetDefList As ArrayList = CType(logicalNetDefBaseObject, ArrayList)

                                                For Each logicalNetDefObject As Object In logicalNetDefList

                                                    If TypeOf logicalNetDefObject Is PSObject Then
                                                        Dim logicalNetDefItem As PSObject = CType(logicalNetDefObject, PSObject)

                                                        Dim logicalNetworkDefinition As New MSHLogicalNetworkDefinition()

                                                        logicalNetworkDefinition.LogicalNetwork = logicalNetwork

                                                        If Not logicalNetDefItem.Properties("ID") Is Nothing Then
                                                            If TypeOf logicalNetDefItem.Properties("ID").Value Is Guid Then
                                                                Dim LnDId As Guid = CType(logicalNetDefItem.Properties("ID").Value, Guid)
                                                                logicalNetworkDefinition.ID = LnDId.ToString
                                                            End If
                                                        End If

                                                        If Not logicalNetDefItem.Properties("Name") Is Nothing Then
                                                            If TypeOf logicalNetDefItem.Properties("Name").Value Is String Then
                                                                logicalNetworkDefinition.Name = CType(logicalNetDefItem.Properties("Name").Value, String)
                                                            End If
                                                        End If

                                                        If Not logicalNetDefItem.Properties("HostGroups") Is Nothing Then
                                                            If TypeOf logicalNetDefItem.Properties("HostGroups").Value Is PSObject Then

                                                                Dim hostGroupsPSObject As PSObject = CType(logicalNetDefItem.Properties("HostGroups").Value, PSObject)

                                                                Dim hostGroupsBaseObject As Object = hostGroupsPSObject.BaseObject

                                                                If TypeOf hostGroupsBaseObject Is ArrayList Then
                                                                    Dim hostGroupsList As ArrayList = CType(hostGroupsBaseObject, ArrayList)

                                                                    For Each hostGroupObject As Object In hostGroupsList
                                                                        ' Host groups are stored as their ToString text,
                                                                        ' whether they arrive as PSObjects or strings.
                                                                        If TypeOf hostGroupObject Is PSObject OrElse
                                                                            TypeOf hostGroupObject Is String Then

                                                                            logicalNetworkDefinition.HostGroupPaths.Add(hostGroupObject.ToString())
                                                                        End If
                                                                    Next
                                                                End If
                                                            End If
                                                        End If

                                                        If Not logicalNetDefItem.Properties("SubnetVLans") Is Nothing Then
                                                            If TypeOf logicalNetDefItem.Properties("SubnetVLans").Value Is PSObject Then
                                                                Dim subnetVLansPSObject As PSObject = CType(logicalNetDefItem.Properties("SubnetVLans").Value, PSObject)

                                                                Dim subnetVLansBaseObject As Object = subnetVLansPSObject.BaseObject

                                                                If TypeOf subnetVLansBaseObject Is ArrayList Then
                                                                    Dim subnetVLansList As ArrayList = CType(subnetVLansBaseObject, ArrayList)

                                                                    For Each subnetVLansObject As Object In subnetVLansList
                                                                        If TypeOf subnetVLansObject Is PSObject Then
                                                                            Dim subnetVLanItem As PSObject = CType(subnetVLansObject, PSObject)

                                                                            Dim subnetVLan As New VESubnetVLan

                                                                            If Not subnetVLanItem.Properties("Subnet") Is Nothing Then
                                                                                If TypeOf subnetVLanItem.Properties("Subnet").Value Is String Then
                                                                                    subnetVLan.Subnet = CType(subnetVLanItem.Properties("Subnet").Value, String)
                                                                                End If
                                                                            End If

                                                                            If Not subnetVLanItem.Properties("VLanID") Is Nothing Then
                                                                                If TypeOf subnetVLanItem.Properties("VLanID").Value Is Integer Then
                                                                                    subnetVLan.VLanID = CType(subnetVLanItem.Properties("VLanID").Value, Integer)
                                                                                End If
                                                                            End If

                                                                            If Not subnetVLanItem.Properties("IsVLanEnabled") Is Nothing Then
                                                                                If TypeOf subnetVLanItem.Properties("IsVLanEnabled").Value Is Boolean Then
                                                                                    subnetVLan.IsVLanEnabled = CType(subnetVLanItem.Properties("IsVLanEnabled").Value, Boolean)
                                                                                End If
                                                                            End If

                                                                            If Not subnetVLanItem.Properties("SupportsDHCP") Is Nothing Then
                                                                                If TypeOf subnetVLanItem.Properties("SupportsDHCP").Value Is Boolean Then
                                                                                    subnetVLan.SupportsDHCP = CType(subnetVLanItem.Properties("SupportsDHCP").Value, Boolean)
                                                                                End If
                                                                            End If

                                                                            If Not subnetVLanItem.Properties("IsAssignedToVMSubnet") Is Nothing Then
                                                                                If TypeOf subnetVLanItem.Properties("IsAssignedToVMSubnet").Value Is Boolean Then
                                                                                    subnetVLan.IsAssignedToVMSubnet = CType(subnetVLanItem.Properties("IsAssignedToVMSubnet").Value, Boolean)
                                                                                End If
                                                                            End If

                                                                            logicalNetworkDefinition.SubnetVLans.Add(subnetVLan)
                                                                        End If
                                                                    Next
                                                                End If
                                                            End If
                                                        End If

                                                        logicalNetwork.LogicalNetworkDefinitions.Add(logicalNetworkDefinition)
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If

                                    logicalNetworks.Add(logicalNetwork)

                                Case "VMNetwork"
                                    ' A VM network is linked to a logical network parsed earlier
                                    ' in this same output by ID; if none matches, a separate
                                    ' MSHLogicalNetwork is built from the nested object, so the
                                    ' output order decides which one is used.
                                    Dim vmNetwork As New MSHVMNetwork(strVmNetworkName, strID)

                                    If Not networkItem.Properties("IsolationType") Is Nothing Then
                                        If TypeOf networkItem.Properties("IsolationType").Value Is PSObject Then
                                            ' IsolationType is read only when it is a PSObject,
                                            ' and its text is then parsed by
                                            ' MSHVMNetwork.GetVmNetworkIsolationType.
                                            vmNetwork.IsolationType = MSHVMNetwork.GetVmNetworkIsolationType(networkItem.Properties("IsolationType").Value.ToString())
                                        End If
                                    End If

                                    If Not networkItem.Properties("LogicalNetwork") Is Nothing Then
                                        If TypeOf networkItem.Properties("LogicalNetwork").Value Is PSObject Then
                                            Dim logicalNetworkPSObject As PSObject = CType(networkItem.Properties("LogicalNetwork").Value, PSObject)

                                            If Not logicalNetworkPSObject.Properties("ID") Is Nothing Then
                                                If TypeOf logicalNetworkPSObject.Properties("ID").Value Is Guid Then
                                                    Dim LnId As Guid = CType(logicalNetworkPSObject.Properties("ID").Value, Guid)
                                                    Dim logicalNetworkId As String = LnId.ToString

                                                    For Each lN As MSHLogicalNetwork In logicalNetworks
                                                        If lN.ID = logicalNetworkId Then
                                                            vmNetwork.LogicalNetwork = lN

                                                            Exit For
                                                        End If
                                                    Next

                                                    If vmNetwork.LogicalNetwork Is Nothing Then
                                                        vmNetwork.LogicalNetwork = New MSHLogicalNetwork()
                                                        vmNetwork.LogicalNetwork.ID = logicalNetworkId

                                                        If Not logicalNetworkPSObject.Properties("Name") Is Nothing Then
                                                            If TypeOf logicalNetworkPSObject.Properties("Name").Value Is String Then
                                                                vmNetwork.LogicalNetwork.Name = CType(logicalNetworkPSObject.Properties("Name").Value, String)
                                                            End If
                                                        End If

                                                        If Not logicalNetworkPSObject.Properties("NetworkVirtualizationEnabled") Is Nothing Then
                                                            If TypeOf logicalNetworkPSObject.Properties("NetworkVirtualizationEnabled").Value Is Boolean Then
                                                                vmNetwork.LogicalNetwork.NetworkVirtualizationEnabled = CType(logicalNetworkPSObject.Properties("NetworkVirtualizationEnabled").Value, Boolean)
                                                            End If
                                                        End If

                                                        If Not logicalNetworkPSObject.Properties("IsLogicalNetworkDefinitionIsolated") Is Nothing Then
                                                            If TypeOf logicalNetworkPSObject.Properties("IsLogicalNetworkDefinitionIsolated").Value Is Boolean Then
                                                                vmNetwork.LogicalNetwork.IsLogicalNetworkDefinitionIsolated = CType(logicalNetworkPSObject.Properties("IsLogicalNetworkDefinitionIsolated").Value, Boolean)
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If

                                        End If
                                    End If

                                    If Not networkItem.Properties("VMSubnet") Is Nothing Then
                                        If TypeOf networkItem.Properties("VMSubnet").Value Is PSObject Then
                                            Dim vmSubnetPSObject As PSObject = CType(networkItem.Properties("VMSubnet").Value, PSObject)

                                            Dim vmSubnetBaseObject As Object = vmSubnetPSObject.BaseObject

                                            If TypeOf vmSubnetBaseObject Is ArrayList Then
                                                Dim vmSubnetList As ArrayList = CType(vmSubnetBaseObject, ArrayList)

                                                For Each vmSubnetObject As Object In vmSubnetList
                                                    If TypeOf vmSubnetObject Is PSObject Then
                                                        Dim vmSubnetItem As PSObject = CType(vmSubnetObject, PSObject)

                                                        Dim vmSubnet As New MSHVMSubnet()

                                                        If Not vmSubnetItem.Properties("Name") Is Nothing Then
                                                            If TypeOf vmSubnetItem.Properties("Name").Value Is String Then
                                                                vmSubnet.Name = CType(vmSubnetItem.Properties("Name").Value, String)
                                                            End If
                                                        End If

                                                        If Not vmSubnetItem.Properties("ID") Is Nothing Then
                                                            If TypeOf vmSubnetItem.Properties("ID").Value Is Guid Then
                                                                Dim vmSId As Guid = CType(vmSubnetItem.Properties("ID").Value, Guid)
                                                                vmSubnet.ID = vmSId.ToString
                                                            End If
                                                        End If

                                                        ' VMSubnetID is taken only when it is exactly a
                                                        ' UInteger.
                                                        If Not vmSubnetItem.Properties("VMSubnetID") Is Nothing Then
                                                            If TypeOf vmSubnetItem.Properties("VMSubnetID").Value Is UInteger Then
                                                                vmSubnet.VMSubnetID = CType(vmSubnetItem.Properties("VMSubnetID").Value, UInteger)
                                                            End If
                                                        End If

                                                        'VMNetwork
                                                        If Not vmSubnetItem.Properties("VMNetwork") Is Nothing Then
                                                            If TypeOf vmSubnetItem.Properties("VMNetwork").Value Is String Then

                                                                Dim vmNetworkName As String = CType(vmSubnetItem.Properties("VMNetwork").Value, String)

                                                                ' The subnet is linked back only when its VMNetwork
                                                                ' name equals this network's name.
                                                                If vmNetwork.Name = vmNetworkName Then
                                                                    vmSubnet.VMNetwork = vmNetwork
                                                                End If
                                                            End If
                                                        End If

                                                        'LogicalNetworkDefinition
                                                        If Not vmSubnetItem.Properties("LogicalNetworkDefinition") Is Nothing Then
                                                            If TypeOf vmSubnetItem.Properties("LogicalNetworkDefinition").Value Is String Then
                                                                Dim logicalNetworkDefinitionName As String = CType(vmSubnetItem.Properties("LogicalNetworkDefinition").Value, String)

                                                                ' The definition is looked up on the subnet's
                                                                ' LogicalNetwork; when it names a definition that
                                                                ' network lacks, the loop over the remaining subnets
                                                                ' ends and this subnet is not added.
                                                                If Not vmSubnet.LogicalNetwork Is Nothing Then
                                                                    Dim logicalNetDefinitionOfSubnet As MSHLogicalNetworkDefinition = Nothing

                                                                    For Each LnDef As MSHLogicalNetworkDefinition In vmSubnet.LogicalNetwork.LogicalNetworkDefinitions
                                                                        If logicalNetworkDefinitionName = LnDef.Name Then
                                                                            logicalNetDefinitionOfSubnet = LnDef

                                                                            Exit For
                                                                        End If
                                                                    Next

                                                                    If Not logicalNetDefinitionOfSubnet Is Nothing Then
                                                                        vmSubnet.LogicalNetworkDefinition = logicalNetDefinitionOfSubnet
                                                                    Else
                                                                        Exit For
                                                                    End If
                                                                End If
                                                            End If
                                                        End If

                                                        'SubnetVlans
                                                        If Not vmSubnetItem.Properties("SubnetVLans") Is Nothing Then
                                                            If TypeOf vmSubnetItem.Properties("SubnetVLans").Value Is PSObject Then
                                                                Dim VMSubnetVlanPSObject As PSObject = CType(vmSubnetItem.Properties("SubnetVLans").Value, PSObject)

                                                                Dim subnetVlanBaseObject As Object = VMSubnetVlanPSObject.BaseObject

                                                                If TypeOf subnetVlanBaseObject Is ArrayList Then
                                                                    Dim subnetVlanList As ArrayList = CType(subnetVlanBaseObject, ArrayList)

                                                                    For Each vmSubnetVlanObject As Object In subnetVlanList
                                                                        Dim VMSubnetVlan As VESubnetVLan = Nothing

                                                                        ' String entries are first matched against the
                                                                        ' definition's VLans by their ToString text.
                                                                        If TypeOf vmSubnetVlanObject Is String Then
                                                                            Dim strVMSubnetVlanName As String = CType(vmSubnetVlanObject, String)

                                                                            If Not vmSubnet.LogicalNetworkDefinition Is Nothing Then
                                                                                For Each curVMSubnetVlan As VESubnetVLan In vmSubnet.LogicalNetworkDefinition.SubnetVLans
                                                                                    If curVMSubnetVlan.ToString() = strVMSubnetVlanName Then
                                                                                        VMSubnetVlan = curVMSubnetVlan
                                                                                        Exit For
                                                                                    End If
                                                                                Next
                                                                            End If

                                                                            If VMSubnetVlan Is Nothing Then
                                                                                'SCVMM 2016 returns a name built from the logical network definition
                                                                                'name and the chosen VLan-Id, separated by "-"
                                                                                Dim vlanNameInfo() As String = strVMSubnetVlanName.Split("-"c)
                                                                                Dim vlanId As Integer = 0
                                                                                ' Example: "Backend-12" splits into two parts and
                                                                                ' gives VLan 12 on "Backend"; "My-Net-12" has three
                                                                                ' parts, so VMSubnetVlan stays Nothing and that
                                                                                ' Nothing is what gets added below.
                                                                                If vlanNameInfo.Length = 2 AndAlso Integer.TryParse(vlanNameInfo(1), vlanId) Then
                                                                                    VMSubnetVlan = New VESubnetVLan(vlanNameInfo(0), vlanId)
                                                                                End If
                                                                            End If

                                                                        ElseIf TypeOf vmSubnetVlanObject Is PSObject Then
                                                                            ' Object entries carry their own subnet and VLan
                                                                            ' settings and are copied field by field when the
                                                                            ' types match.
                                                                            Dim vlanItem As PSObject = CType(vmSubnetVlanObject, PSObject)

                                                                            VMSubnetVlan = New VESubnetVLan

                                                                            If Not vlanItem.Properties("Subnet") Is Nothing Then
                                                                                If TypeOf vlanItem.Properties("Subnet").Value Is String Then
                                                                                    VMSubnetVlan.Subnet = CType(vlanItem.Properties("Subnet").Value, String)
                                                                                End If
                                                                            End If

                                                                            If Not vlanItem.Properties("VLanID") Is Nothing Then
                                                                                If TypeOf vlanItem.Properties("VLanID").Value Is Integer Then
                                                                                    VMSubnetVlan.VLanID = CType(vlanItem.Properties("VLanID").Value, Integer)
                                                                                End If
                                                                            End If

                                                                            If Not vlanItem.Properties("IsVLanEnabled") Is Nothing Then
                                                                                If TypeOf vlanItem.Properties("IsVLanEnabled").Value Is Boolean Then
                                                                                    VMSubnetVlan.IsVLanEnabled = CType(vlanItem.Properties("IsVLanEnabled").Value, Boolean)
                                                                                End If
                                                                            End If

                                                                            If Not vlanItem.Properties("SupportsDHCP") Is Nothing Then
                                                                                If TypeOf vlanItem.Properties("SupportsDHCP").Value Is Boolean Then
                                                                                    VMSubnetVlan.SupportsDHCP = CType(vlanItem.Properties("SupportsDHCP").Value, Boolean)
                                                                                End If
                                                                            End If

                                                                            If Not vlanItem.Properties("IsAssignedToVMSubnet") Is Nothing Then
                                                                                If TypeOf vlanItem.Properties("IsAssignedToVMSubnet").Value Is Boolean Then
                                                                                    VMSubnetVlan.IsAssignedToVMSubnet = CType(vlanItem.Properties("IsAssignedToVMSubnet").Value, Boolean)
                                                                                End If
                                                                            End If
                                                                        End If

                                                                        vmSubnet.SubnetVLans.Add(VMSubnetVlan)
                                                                    Next
                                                                End If
                                                            End If
                                                        End If

                                                        vmNetwork.VMSubnets.Add(vmSubnet)

                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If

                                    ' Networks without subnets are kept only when they have no
                                    ' isolation.
                                    If vmNetwork.VMSubnets.Count > 0 OrElse
                                        vmNetwork.IsolationType = MSHVMNetworkIsolationTypes.NoIsolation Then

                                        vmNetworks.Add(vmNetwork)
                                    End If
                            End Select
                        Next
                    End If

                    ' Logical networks of the host are queried separately by host name and added
                    ' to the host's Networks, skipping repeated identifiers.
                    Dim LogicalNetworksOfHost As Collection(Of PSObject) = m_PowerShellHelper.ExecuteCommand(String.Format(My.Resources.PSSC_Get_LogicalNetworksOfHost, VehostItem.Name), False)

                    If Not LogicalNetworksOfHost Is Nothing Then
                        Dim childLogicalNetwork As VEStructureItem
                        For Each LibraryNetwork As PSObject In LogicalNetworksOfHost
                            childLogicalNetwork = New VEStructureItem(LibraryNetwork.Properties("Name").Value.ToString(), LibraryNetwork.Properties("ID").Value.ToString(), VEStructureTypes.Network)
                            childLogicalNetwork.VEType = VirtualEnvironmentType.Microsoft
                            childLogicalNetwork.DisplayName = childLogicalNetwork.Name

                            If VehostItem.Networks Is Nothing Then
                                VehostItem.Networks = New SortedList(Of String, VEStructureItem)
                            End If
                            If VehostItem.Networks.ContainsKey(childLogicalNetwork.Identifier) = False Then VehostItem.Networks.Add(childLogicalNetwork.Identifier, childLogicalNetwork)
                        Next
                    End If

                    ' SortedList.Add throws on a repeated host identifier.
                    lstInfrastructure.Add(VehostItem.Identifier, VehostItem)
                Next
            End If

            ' Maps library server names to IDs so shares, which name their server, can be
            ' attached; a repeated server name makes Dictionary.Add throw.
            Dim sdLibraryServerIDs As New Dictionary(Of String, String)
            If Not colLLibraryServes Is Nothing AndAlso colLLibraryServes.Count > 0 Then
                Dim childLibraryServer As VEStructureItem
                For Each item As PSObject In colLLibraryServes
                    childLibraryServer = New VEStructureItem(item.Properties(LibraryServerProperties.Name.ToString).Value.ToString(), item.Properties(LibraryServerProperties.ID.ToString).Value.ToString(), VEStructureTypes.LibraryServer)
                    childLibraryServer.VEType = VirtualEnvironmentType.Microsoft
                    childLibraryServer.DisplayName = childLibraryServer.Name
                    lstInfrastructure.Add(childLibraryServer.Identifier, childLibraryServer)

                    sdLibraryServerIDs.Add(childLibraryServer.Name, childLibraryServer.Identifier)
                Next
            End If


            ' assign the library shares to their library servers
            Dim sLibraryServerPath As String
            If Not colLibrarShares Is Nothing AndAlso colLibrarShares.Count > 0 Then
                Dim childLibraryShare As VEStructureItem
                For Each LibraryShare As PSObject In colLibrarShares
                    childLibraryShare = New VEStructureItem(LibraryShare.Properties(LibraryShareProperties.Name.ToString).Value.ToString(), LibraryShare.Properties(LibraryShareProperties.ID.ToString).Value.ToString(), VEStructureTypes.Datastore)
                    childLibraryShare.VEType = VirtualEnvironmentType.Microsoft
                    childLibraryShare.DisplayName = childLibraryShare.Name & " (" & LibraryShare.Properties(LibraryShareProperties.Path.ToString).Value.ToString() & ")"

                    sLibraryServerPath = LibraryShare.Properties(LibraryShareProperties.LibraryServer.ToString).Value.ToString
                    ' Shares whose LibraryServer text matches no server name are left out of the
                    ' result.
                    If sdLibraryServerIDs.ContainsKey(sLibraryServerPath) Then
                        If lstInfrastructure(sdLibraryServerIDs(sLibraryServerPath)).Datastores Is Nothing Then lstInfrastructure(sdLibraryServerIDs(sLibraryServerPath)).Datastores = New SortedList(Of String, VEStructureItem)
                        lstInfrastructure(sdLibraryServerIDs(sLibraryServerPath)).Datastores.Add(childLibraryShare.Identifier, childLibraryShare)
                    End If
                Next
            End If

            Return lstInfrastructure
        End Function


        ''' <summary>
        ''' These structure queries return Nothing, so callers must handle Nothing rather than an
        ''' empty list.
        ''' </summary>
        Public Overrides Function GetVMFolders(ByVal ParentIdentifier As String) As System.Collections.Generic.SortedList(Of String, VEStructureItem)
            Return Nothing
        End Function

        Public Overrides Function GetInventoryPath(ByVal virtualMachine As VirtualMachine) As System.Collections.Generic.List(Of VEStructureItem)

            Return Nothing
        End Function

        Public Overrides Function GetVmAndTemplatesView(StartObject As VEStructureItem, AllProperties As Boolean) As VEStructureItem

            Return Nothing
        End Function

        Public Overrides Function GetInventoryPath(ByVal host As VEHost) As System.Collections.Generic.List(Of VEStructureItem)
            Return Nothing
        End Function

        Public Overrides Function GetDatastores(ByVal ParentIdentifier As String) As System.Collections.Generic.SortedList(Of String, VEStructureItem)
            Return Nothing
        End Function

        Public Overrides Function GetNetworks(ByVal ParentIdentifier As String) As System.Collections.Generic.SortedList(Of String, VEStructureItem)
            Return Nothing
        End Function

        Public Overrides Function GetInfrastructureChilds(ByVal StartObject As VEStructureItem) As VEStructureItem
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns UnKnown; CloneToTemplate is also listed in NotSupportedVEFunctions.
        ''' </summary>
        Public Overrides Function CloneToTemplate(ByVal Sources As PropertiesToCommit, ByVal NameOfTemplate As String) As CloneCreateResults
            Return CloneCreateResults.UnKnown
        End Function

        ''' <summary>
        ''' Reports success without doing anything; Migrate is also listed in
        ''' NotSupportedVEFunctions.
        ''' </summary>
        Public Overrides Function MigrateVM(ByVal VMObject As VirtualMachine, ByVal Target As PropertiesToCommit) As Boolean
            Return True
        End Function

        Public Overrides Function GetObjectCluster(ByVal ChildObject As VEStructureItem) As VEStructureItem
            Return Nothing
        End Function

        Public Overrides Function GetObjectDatacenter(ByVal ChildObject As VEStructureItem) As VEStructureItem
            Return Nothing
        End Function

        ''' <summary>
        ''' Lists recent SCVMM jobs started after Filter's TimeRangeStart, optionally only those
        ''' targeting Filter's ItemIdentifier, numbered from 1 in output order. Filter must contain
        ''' Numbers and TimeRangeStart, or the dictionary lookup throws. Only jobs with a Name are
        ''' kept, up to MaxReadItems.
        ''' </summary>
        Public Overrides Function GetTasks(ByVal Filter As System.Collections.Generic.Dictionary(Of SearchOptions, String)) As System.Collections.Generic.SortedList(Of Integer, TaskItemComplete)
            Dim lstTasks As New SortedList(Of Integer, TaskItemComplete)

            If m_PowerShellHelper Is Nothing OrElse Not m_PowerShellHelper.IsPowerShellAvailable Then
                If Not ConnectEnvironment() Then
                    Return lstTasks
                End If
            End If

            Dim ChildItem As New TaskItemComplete
            Dim idxItem As Integer
            Dim jobResults As Collection(Of PSObject)

            Dim MaxReadItems As Integer
            ' Numbers codes 22, 21 and 20 select 200, 50 and 20 items.
            Select Case Convert.ToInt32(Filter(SearchOptions.Numbers))
                Case 22
                    MaxReadItems = 200
                Case 21
                    MaxReadItems = 50
                Case 20
                    MaxReadItems = 20
            End Select

            ' TimeRangeStart holds a Windows file time as text. Get-SCJob -Newest is sized at 24
            ' jobs per day in the range; e.g. a start two days before today gives Days 2 and
            ' -newest (24*3).
            Dim FirstDate As Date = Date.FromFileTime(Convert.ToInt64(Filter(SearchOptions.TimeRangeStart)))

            Dim CommandString As String = "get-scjob -newest (24*"
            Dim JobCommand As String = CommandString & CStr(DateTime.Today.Subtract(FirstDate.Date).Days + 1) & ") "
            If Filter.ContainsKey(SearchOptions.ItemIdentifier) AndAlso Not String.IsNullOrEmpty(Filter(SearchOptions.ItemIdentifier)) Then
                ' The where-object filter compares start times with FirstDate's text in the
                ' current culture and matches TargetObjectID against the escaped identifier;
                ' doubled braces keep literal braces through String.Format.
                JobCommand = JobCommand & String.Format("|where-object{{$_.starttime -gt (get-date ""{0}"") -and $_.TargetObjectID -eq '{1}'}}", FirstDate.ToString, EscapePSSingleQuoted(Filter(SearchOptions.ItemIdentifier)))
            Else
                JobCommand = JobCommand & String.Format("|where-object{{$_.starttime -gt (get-date ""{0}"")}}", FirstDate.ToString)
            End If

            jobResults = m_PowerShellHelper.ExecuteCommand(JobCommand, False)

            idxItem = 1

            If Not jobResults Is Nothing AndAlso jobResults.Count > 0 Then
                For Each jobResult As PSObject In jobResults
                    ChildItem = New TaskItemComplete


                    For Each dataProperty As PSPropertyInfo In jobResult.Properties
                        Select Case dataProperty.Name
                            Case "ErrorInfo"
                                ChildItem.ErrorMessage = GetReadableSCVMMError(dataProperty.Value.ToString())

                            Case "ID"
                                ChildItem.TaskIdentifier = dataProperty.Value.ToString()

                            Case "Owner"
                                ChildItem.ReasonUsername = dataProperty.Value.ToString()

                            Case "ProgressValue"
                                ChildItem.Progress = Convert.ToInt32(dataProperty.Value)

                            Case "Name"
                                ChildItem.TaskDescription = dataProperty.Value.ToString()

                            Case "TargetName"
                                'InternalID which does not exist in EntityName

                            Case "ResultName", "TargetName"
                                ChildItem.EntityName = dataProperty.Value.ToString()

                            ' Whichever of ResultObjectID and TargetObjectID comes later in
                            ' property order sets EntityIdentifier; Nothing values are skipped.
                            Case "ResultObjectID", "TargetObjectID"
                                If Not dataProperty.Value Is Nothing Then
                                    ChildItem.EntityIdentifier = dataProperty.Value.ToString()
                                End If

                            Case "ResultObjectTypeName "
                                ChildItem.EntityObjectToString = dataProperty.Value.ToString()

                            Case "StartTime"
                                ChildItem.StartTime = Convert.ToDateTime(dataProperty.Value)

                            Case "EndTime"
                                ChildItem.EndTime = Convert.ToDateTime(dataProperty.Value)

                            Case "StatusString"
                                ChildItem.StateDescription = dataProperty.Value.ToString()

                            Case "Status"
                                Select Case dataProperty.Value.ToString()
                                    Case "Completed", "SucceedWithInfo"
                                        ChildItem.State = TaskStatus.Success

                                    Case "Failed"
                                        ChildItem.State = TaskStatus.ErrorOccurred

                                    Case "Running"
                                        ChildItem.State = TaskStatus.Running

                                    Case "Canceled"
                                        ChildItem.State = TaskStatus.Cancelled

                                    Case Else
                                        ChildItem.State = TaskStatus.Unknown
                                End Select

                        End Select
                    Next

                    ' Jobs without a Name are skipped and do not use up an index; the loop stops
                    ' once the item numbered MaxReadItems has been added.
                    If Not String.IsNullOrEmpty(ChildItem.TaskDescription) Then
                        lstTasks.Add(idxItem, ChildItem)
                        If idxItem = MaxReadItems Then Exit For
                        idxItem = idxItem + 1
                    End If
                Next
            End If

            Return lstTasks
        End Function

        ''' <summary>
        ''' Empty lists: no events or alarms are read from SCVMM.
        ''' </summary>
        Public Overrides Function GetEvents(ByVal Filter As System.Collections.Generic.Dictionary(Of SearchOptions, String)) As System.Collections.Generic.SortedList(Of Integer, VEEvent)
            Return New SortedList(Of Integer, VEEvent)
        End Function

        Public Overrides Function GetAlerts(ByVal Filter As System.Collections.Generic.Dictionary(Of SearchOptions, String)) As System.Collections.Generic.SortedList(Of Integer, VEAlarm)
            Return New SortedList(Of Integer, VEAlarm)
        End Function

        ''' <summary>
        ''' Returns False for every permission and entity.
        ''' </summary>
        Protected Overrides Function CheckEntityPermissions(ByVal PermissionName As String, ByVal Entity As VEStructureItem) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Pipes the job with the escaped ID into Stop-SCJob and reports Complete once the command
        ''' ran; command errors reach the caller.
        ''' </summary>
        Public Overrides Function CancelTask(ByVal TaskIdentifier As String, ByVal TaskOwnerObject As VEStructureItem) As VEFunctionsResult
            Dim taskObjects As Collection(Of PSObject)
            Dim returnValue As VEFunctionsResult = VEFunctionsResult.ErrorOccurred
            Dim lstTasks As New SortedList(Of Integer, TaskItemComplete)

            If m_PowerShellHelper Is Nothing OrElse Not m_PowerShellHelper.IsPowerShellAvailable Then
                If Not ConnectEnvironment() Then
                    Return VEFunctionsResult.ConnectionFailed
                End If
            End If

            Dim Commandstring As String = String.Format("Get-SCJob -id '{0}' |Stop-SCJob ", EscapePSSingleQuoted(TaskIdentifier))

            taskObjects = m_PowerShellHelper.ExecuteCommand(Commandstring, False)

            Return VEFunctionsResult.Complete
        End Function

        ''' <summary>
        ''' Does nothing; the Shared monitoring worker is not stopped here.
        ''' </summary>
        Public Overrides Sub StopThreads()
        End Sub

        Public Overrides Function ConvertVMInTemplateSynchron(ByVal VMObject As VirtualMachine) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Copies a VM or template by cloning it under NewName through CloneVM, with PowerOn False.
        ''' A missing or unknown SourceIdentifier gives SourceVMMissing, and a CloneVM exception
        ''' becomes ErrorOccurred with its message. With Asynchron False and a job ID,
        ''' WaitForCopyJob blocks until the job ends and fills TargetMachine.
        ''' </summary>
        Public Overrides Function CopyVMTemplate(ByVal NewName As String, ByVal NewDescription As String, ByVal SourceIdentifier As String, ByVal Asynchron As Boolean) As CopyResult
            Dim returnValue As New CopyResult
            Dim copyProperties As PropertiesToCommit
            Dim strNewTaskIdentifier As String


            If String.IsNullOrEmpty(SourceIdentifier) Then
                returnValue.Result = CloneCreateResults.SourceVMMissing
                Return returnValue
            End If

            returnValue.SourceMachine = GetVirtualMachineOrTemplate(SourceIdentifier, True)
            If returnValue.SourceMachine Is Nothing Then
                returnValue.Result = CloneCreateResults.SourceVMMissing
                Return returnValue
            End If

            'Get SourceProperty list
            copyProperties = New PropertiesToCommit(VirtualEnvironmentType.Microsoft)


            With copyProperties
                .VMName = NewName
                .VMDescription = NewDescription


                .VirtualMachineItem = New VEStructureItem(returnValue.SourceMachine.Name, returnValue.SourceMachine.Identifier, VEStructureTypes.VirtualMachine)
                .Datastore = New VEStructureItem(String.Empty, returnValue.SourceMachine.DatastoreIdentifier, VEStructureTypes.Datastore)
                .ResourcePool = New VEStructureItem(String.Empty, returnValue.SourceMachine.ResourcePoolIdentifier, VEStructureTypes.ResourcePool)
                .VMFolder = New VEStructureItem(String.Empty, returnValue.SourceMachine.ParentFolderIdentifier, VEStructureTypes.VMFolder)
                .PowerOn = False
                .HardDiskFormat = 0

            End With

            strNewTaskIdentifier = String.Empty

            Try
                returnValue.Result = CloneVM(copyProperties, strNewTaskIdentifier)
                returnValue.TaskIdentifier = strNewTaskIdentifier

            Catch ex As Exception
                returnValue.ErrorDescription = ex.Message
                returnValue.Result = CloneCreateResults.ErrorOccurred
            End Try

            If Asynchron OrElse String.IsNullOrEmpty(strNewTaskIdentifier) Then
                Return returnValue
            End If

            WaitForCopyJob(strNewTaskIdentifier, returnValue)
            Return returnValue
        End Function

        Public Overrides Function IsExistingItem(ByVal item As VEStructureItem, ByRef message As String) As Boolean
            Return True
        End Function

#End Region

#Region "vmdk Disk Drive"

        Public Overrides Function CanUseStorageDrsRecommendation(ByVal virtualMachines As List(Of VirtualMachine), ByVal datastoreCluster As VEStructureItem) As Boolean
            Return True
        End Function

#End Region

#Region "Implemented for other Conn Objects"

        ''' <summary>
        ''' Polls GetTaskStatus once a second until the job fails, is cancelled or succeeds, and
        ''' writes the outcome into clsResult; on success the new VM is read through the job's
        ''' result ID. Any other state keeps it polling, and a Nothing status ends the wait without
        ''' changing Result.
        ''' </summary>
        Public Sub WaitForCopyJob(ByVal strJobID As String, ByVal clsResult As CopyResult)
            Dim bJobFinished As Boolean

            While Not bJobFinished
                Dim tState As TaskItemComplete = DirectCast(GetTaskStatus(strJobID, Nothing, VEStructureTypes.InfrastructureObject), TaskItemComplete)

                If Not tState Is Nothing Then

                    Select Case tState.State
                        Case TaskStatus.ErrorOccurred, TaskStatus.Cancelled
                            clsResult.ErrorDescription = tState.ErrorMessage
                            bJobFinished = True
                            clsResult.Result = CloneCreateResults.ErrorOccurred

                        Case TaskStatus.Success
                            clsResult.Result = CloneCreateResults.Complete
                            clsResult.TargetMachine = GetVirtualMachineOrTemplate(tState.EntityIdentifier, True)
                            bJobFinished = True

                        Case Else
                    End Select
                Else
                    bJobFinished = True
                End If
                Threading.Thread.Sleep(1000)
            End While
        End Sub

#End Region

#Region "Error Parsing"

        ''' <summary>
        ''' Looks up a resource text for the SCVMM error code in the last parenthesised part of the
        ''' message. Example: "... failed (2915)" gives code 2915 and resource _SCVMMErrorCode_2915;
        ''' when that resource is missing GetString returns Nothing and the original message is
        ''' returned. Found texts have %Name; tokens removed, e.g. %VMName; disappears. Any
        ''' exception, including one from a Nothing input, returns the input unchanged.
        ''' </summary>
        Public Shared Function GetReadableSCVMMError(ByVal p_CodedError As String) As String
            Try
                Dim ErrorCodeString As String
                Dim ErrorTranslated As String = p_CodedError
                Dim ErrorCodeStartIndex As Integer = p_CodedError.LastIndexOf("("c)
                Dim ErrorCodeEndIndex As Integer = p_CodedError.LastIndexOf(")"c)

                ' Both parentheses must exist with at least one character between them; "()" or a
                ' ')' before the last '(' leaves the message untranslated.
                If ErrorCodeStartIndex > -1 AndAlso ErrorCodeEndIndex > -1 AndAlso ErrorCodeEndIndex > ErrorCodeStartIndex + 1 AndAlso p_CodedError.Length > ErrorCodeEndIndex Then

                    ErrorCodeString = p_CodedError.Substring(ErrorCodeStartIndex + 1, ErrorCodeEndIndex - ErrorCodeStartIndex - 1)
                    ErrorTranslated = MSHResources.GetString("_SCVMMErrorCode_" & ErrorCodeString)
                End If

                If Not ErrorTranslated Is Nothing Then
                    'try to remove unused things which could be added by manager.
                    Try
                        Dim replaceRegEx As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex("%[a-zA-Z0-9_]+;")
                        ErrorTranslated = replaceRegEx.Replace(ErrorTranslated, String.Empty)
                    Catch ex As Exception
                    End Try


                    Return ErrorTranslated
                End If

                Return p_CodedError

            Catch ex As Exception
                Return p_CodedError
            End Try
        End Function

#End Region

#Region "Helper Classes"

#Region "Types for returns of Powershell SCVMM"

        ''' <summary>
        ''' String keys used by SetVMProperties to read VM properties; the ones it reads must match
        ''' SCVMM property names and, for selected objects, appear in VMProperties.
        ''' </summary>
        Private Class VMPropertyNames

            Public Const ID As String = "ID"
            Public Const VMId As String = "VMId"
            Public Const Name As String = "Name"
            Public Const Description As String = "Description"
            Public Const Location As String = "Location"
            Public Const VirtualNetworkAdapters As String = "VirtualNetworkAdapters"
            Public Const Status As String = "Status"

            Public Const HostName As String = "HostName"
            Public Const HostId As String = "HostId"
            Public Const HostType As String = "HostType"

            Public Const HasVMAdditions As String = "HasVMAdditions"
            Public Const VMAddition As String = "VMAddition"
            Public Const TotalSize As String = "TotalSize"

            Public Const Memory As String = "Memory"
            Public Const PerfMemory As String = "PerfMemory"
            Public Const CPUCount As String = "CPUCount"

            Public Const VirtualHardDisks As String = "VirtualHardDisks"
            Public Const OperatingSystem As String = "OperatingSystem"


        End Class

        ''' <summary>
        ''' Keys read from each network adapter object in SetVMProperties.
        ''' </summary>
        Private Class NetworkAdapterPropertyNames


            Public Const Accessibility As String = "Accessibility"
            Public Const AddedTime As String = "AddedTime"
            Public Const Description As String = "Description"
            Public Const DeviceID As String = "DeviceID"
            Public Const Enabled As String = "Enabled"
            Public Const EthernetAddress As String = "EthernetAddress"
            Public Const EthernetAddressType As String = "EthernetAddressType"
            Public Const GuestIPNetworkVirtualizationUpdatesEnabled As String = "GuestIPNetworkVirtualizationUpdatesEnabled"
            Public Const ID As String = "ID"
            Public Const IPv4Addresses As String = "IPv4Addresses"
            Public Const IPv4AddressType As String = "IPv4AddressType"
            Public Const IPv6Addresses As String = "IPv6Addresses"
            Public Const IPv6AddressType As String = "IPv6AddressType"
            Public Const IsFullyCached As String = "IsFullyCached"
            Public Const IsUsedForHostManagement As String = "IsUsedForHostManagement"
            Public Const IsViewOnly As String = "IsViewOnly"
            Public Const LogicalNetwork As String = "LogicalNetwork"
            Public Const LogicalSwitch As String = "LogicalSwitch"
            Public Const MACAddress As String = "MACAddress"
            Public Const MACAddressesSpoofingEnabled As String = "MACAddressesSpoofingEnabled"
            Public Const MACAddressSpoofingEnabled As String = "MACAddressSpoofingEnabled"
            Public Const MACAddressType As String = "MACAddressType"
            Public Const MarkedForDeletion As String = "MarkedForDeletion"
            Public Const ModifiedTime As String = "ModifiedTime"
            Public Const MostRecentTask As String = "MostRecentTask"
            Public Const MostRecentTaskIfLocal As String = "MostRecentTaskIfLocal"
            Public Const Name As String = "Name"
            Public Const ObjectType As String = "ObjectType"
            Public Const PerfNetworkKBytesRead As String = "PerfNetworkKBytesRead"
            Public Const PerfNetworkKBytesWrite As String = "PerfNetworkKBytesWrite"
            Public Const PhysicalAddress As String = "PhysicalAddress"
            Public Const PhysicalAddressType As String = "PhysicalAddressType"
            Public Const PortClassification As String = "PortClassification"
            Public Const RequiredBandwidth As String = "RequiredBandwidth"
            Public Const ServerConnection As String = "ServerConnection"
            Public Const SlotId As String = "SlotId"
            Public Const TemplateNicName As String = "TemplateNicName"
            Public Const UsesSriov As String = "UsesSriov"
            Public Const VirtualNetwork As String = "VirtualNetwork"
            Public Const VirtualNetworkAdapterComplianceErrors As String = "VirtualNetworkAdapterComplianceErrors"
            Public Const VirtualNetworkAdapterComplianceStatus As String = "VirtualNetworkAdapterComplianceStatus"
            Public Const VirtualNetworkAdapterPortProfileSet As String = "VirtualNetworkAdapterPortProfileSet"
            Public Const VirtualNetworkAdapterType As String = "VirtualNetworkAdapterType"
            Public Const VLanEnabled As String = "VLanEnabled"
            Public Const VLanID As String = "VLanID"
            Public Const VMNetwork As String = "VMNetwork"
            Public Const VMNetworkOptimizationEnabled As String = "VMNetworkOptimizationEnabled"
            Public Const VMNetworkServiceSetting As String = "VMNetworkServiceSetting"
            Public Const VMSubnet As String = "VMSubnet"
            Public Const VmwAdapterIndex As String = "VmwAdapterIndex"
            Public Const VMwarePortGroup As String = "VMwarePortGroup"

        End Class

#End Region

#End Region

    End Class

End Namespace
