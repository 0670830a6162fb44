' Defines the enumerations shared across the program for virtual environments: which platform and
' version an environment is, what kind of object sits in its structure, the state of machines and
' tasks, hardware choices, and the result codes returned by operations. VESettings supplies the
' keys for the settings methods of IDataAccess, which read and write settings as a Dictionary(Of
' VESettings, String) or one key at a time. VirtualEnvironmentType is the type argument those data
' access methods take. Most enums keep explicit numbers grouped in separate bands, so the band a
' value falls in tells its group.
#Region "Enumerations"

''' <summary>
''' No values are given, so they count up from zero: None = 0, VMware = 1, Citrix = 2, Microsoft =
''' 3. Inserting a member before Microsoft would change the numbers of the members after it.
''' </summary>
Public Enum VirtualEnvironmentType As Byte
  None
  VMware
  Citrix
  Microsoft
End Enum

''' <summary>
''' VirtualEnvironemtVersion
''' </summary>
Public Enum VirtualEnvironmentVersion As Byte
  ''' <summary>
  ''' Each platform has its own numeric band: VMware versions run from 1 to 8, Citrix is 81 and
  ''' Microsoft is 161. A new VMware version fits in the gap below 81 without touching the other
  ''' platforms.
  ''' </summary>
  Unknown = 0

  VMware_2_5_0 = 1
  VMware_3_5_0 = 2
  VMware_4_0_0 = 3
  VMware_4_1_0 = 4
  VMware_5_0_0 = 5
  VMware_5_1_0 = 6
  VMware_5_5_0 = 7
  VMware_6_0_0 = 8
  Citrix = 81
  Microsoft = 161
End Enum

''' <summary>
''' VirtualEnvironmentObjectTypes
''' </summary>
Public Enum VEStructureTypes As Integer
  ''' <summary>
  ''' Values below 100 are the structure types that get their own node. The block from 100 upward is
  ''' the group the comment below describes, and NoDisplayChilds marks where that block starts.
  ''' </summary>
  UnKnown = 0
  Datacenter = 1
  HostFolder = 2
  Cluster = 3
  HostSystem = 4
  ComputeResource = 5
  VirtualEnvironment = 6
  DataCenterFolder = 7
  VirtualApp = 8

  '	These types do not have to be displayed in the treeview, all child objects will be placed directly under the virtual environment
  NoDisplayChilds = 100
  ResourcePool = 101
  Network = 102
  VMFolder = 103
  Datastore = 104
  VirtualMachine = 105
  Template = 106
  Task = 107
  LibraryServer = 108
  DistributedVirtualPortgroup = 109
  DatastoreFolder = 110
  DatastoreCluster = 111

  'SubNet - is used in case of windows network virtualization
  SubNet = 112

  ' types for text mode Structure browsing

  InfrastructureObject = 201
End Enum

''' <summary>
''' Unknown = 0 is the default, so a PowerState that has never been set reads as Unknown.
''' </summary>
Public Enum PowerState As Byte
  Unknown = 0
  PowerOn = 1
  PowerOff = 2
  Suspended = 3
  Paused = 4
  Resuming = 5
  Failed = 6
End Enum

Public Enum VMToolsStatus As Byte
  NotInstalled = 0
  NotRunning = 1
  ToolsOld = 2
  ToolsOk = 3
  ''' <summary>
  ''' &amp;HFF is 255, the largest Byte value, which keeps Unknown well away from the ordered
  ''' statuses 0 to 3.
  ''' </summary>
  Unknown = &HFF
End Enum

Public Enum VEProperties As Byte
  None = 0
End Enum

''' <summary>
''' An enum field that is never assigned holds 0, which is None here and not CreateNewVirtualDisk.
''' The default named in the comment below therefore has to be set on purpose.
''' </summary>
Public Enum VirtualDiskOptions As Byte
  None = 0

  'Create new virtual disk is the default value.
  CreateNewVirtualDisk = 1

  DoNotCreateVirtualDisk = 2
End Enum

Public Enum SCSIControllerTypes As Byte
  None = 0
  BusLogicParallel = 1
  LSILogicParallel = 2
  LSILogicSAS = 3
  VMwareParavirtual = 4
End Enum

Public Enum NetworkControllerTypes As Byte
  None = 0
  E1000 = 1
  VMXNET2 = 2
  VMXNET3 = 3
  Flexible = 4
  HyperVLegacy = 5
  HyperV = 6
  E1000e = 7
  VMXNET = 8
End Enum

Public Enum NetworkIsolationTypes As Byte
  ''' <summary>
  ''' The real isolation kinds start at 10, so None = 0 is the only value below that.
  ''' </summary>
  None = 0
  NoIsolation = 10
  VLANNetwork = 11
  WindowsNetworkVirtualization = 12
End Enum

''' <summary>
''' VirtualEnvironmentSettings
''' </summary>
Public Enum VESettings As Integer
  ''' <summary>
  ''' These members are the keys used by GetSettingsDictionary and SetSetting. They come in bands: 1
  ''' to 7 for the environment, 101 to 172 for the template source, 180 to 184 for SCVMM and the
  ''' version, 201 to 205 for client server support, 301 for resource storing, 1001 to 1049 for
  ''' template creation and 1500 to 1523 for guest customization.
  ''' </summary>
  None = 0

  EnvironmentNameAddress = 1
  EnvironmentAccountUsername = 2
  EnvironmentAccountPassword = 3
  EnvironmentPort = 4
  EnvironmentObjectType = 5
  EnvironmentObjectIdentifier = 6
  EnvironmentObjectEnvironmentID = 7

  'Template Source
  TemplateEnvironmentID = 101
  TemplateVMIdentifier = 102
  TemplateHostIdentifier = 103
  TemplateResourcePoolIdentifier = 104
  TemplateNetworkIdentifier = 105
  TemplateVMFolderIdentifier = 106
  TemplateClusterIdentifier = 107
  TemplateDatacenterIdentifier = 108
  TemplateDatastoreIdentifier = 109

  TemplateVMName = 151
  TemplateHostName = 152
  TemplateResourcePoolName = 153
  TemplateNetworkName = 154
  TemplateVMFolderName = 155
  TemplateClusterName = 156
  TemplateDatacenterName = 157
  TemplateDatastoreName = 158
  TemplateEnvironmentName = 159
  TemplatePowerOnByCreate = 160
  TemplateHardDiskFormatID = 161
  TemplateHardDiskFormatTitle = 162
  TemplateEnableWakeOnLan = 163
  TemplateUseMACAddress = 164
  CloneTemplateNetworkController1 = 165
  CloneTemplateNetworkController2 = 166
  CloneTemplateNetworkController3 = 167
  CloneTemplateNetworkController4 = 168
  CloneTemplateUseSameNetworksAsSource = 169

  TemplateDatastoreType = 170
  TemplateClusterType = 171
  TemplateVMType = 172

  'SCVMM
  SCVMMStoreInLibrary = 180
  SCVMMFilePath = 181
  SCVMMAddPathToList = 182
  SCVMMPinToPath = 183

  VEVersion = 184

  'Client Server Support
  ClientServerEnvironmentID = 201
  ClientServerVMIdentifier = 202
  ClientServerCreateTaskID = 203
  ClientServerCreateTaskFollowUpScript = 204
  ClientServerCreateTaskFollowUpID = 205

  ' Resource Storing
  ResourceStoreDatacenterIdentifier = 301

  CreateTemplateEnvironmentID = 1001
  CreateTemplateEnvironmentName = 1002
  CreateTemplateHostIdentifier = 1003
  CreateTemplateHostName = 1004
  CreateTemplateResourcePoolIdentifier = 1005
  CreateTemplateResourcePoolName = 1006
  CreateTemplateVMFolderIdentifier = 1007
  CreateTemplateVMFolderName = 1008

  CreateTemplateClusterIdentifier = 1009
  CreateTemplateClusterName = 1010
  CreateTemplateDatacenterIdentifier = 1011
  CreateTemplateDatacenterName = 1012
  CreateTemplateDatastoreIdentifier = 1013
  CreateTemplateDatastoreName = 1014

  CreateTemplateGuestType = 1015
  CreateTemplateGuestID = 1016
  CreateTemplateAlternateGuestName = 1017
  ''' <summary>
  ''' Members with the x_ prefix keep their own numbers inside the template creation band, and the
  ''' numbering continues after them at 1021.
  ''' </summary>
  x_CreateTemplateHardDiskFormat = 1018
  x_CreateTemplateClusterFaultTolerance = 1019

  x_CreateTemplateVirtualDiskCapacityInKB = 1020

  CreateTemplateVirtualProcessors = 1021
  CreateTemplateMemoryinMB = 1022
  CreateTemplateSCSIControllerType = 1023
  CreateTemplateVirtualDiskOption = 1024
  CreateTemplatePowerOnAfterCreate = 1025
  CreateTemplateConvertToTemplateAfterCreate = 1026
  CreateTemplateUseDefaultNetworkController = 1027
  CreateTemplateNetworkController1 = 1028
  CreateTemplateNetworkController2 = 1029
  CreateTemplateNetworkController3 = 1030
  CreateTemplateNetworkController4 = 1031
  CreateTemplateIsCustomConfiguration = 1032
  CreateTemplatevQARouterName = 1033
  CreateTemplatevQARouterDBIndex = 1034
  CreateTemplateCreateDirectly = 1035
  CreateTemplateSettings = 1036
  CreateTemplateVideoRAMIsCustomized = 1037
  CreateTemplateVideoRAM = 1038
  CreateTemplateUseDefaultVideoCardSettings = 1039
  CreateTemplateAttachFloppy = 1040
  CreateTemplateCDRomType = 1041
  CreateTemplateAddSCSIController = 1042
  CreateTemplateDisk1 = 1043
  CreateTemplateDisk2 = 1044
  CreateTemplateDisk3 = 1045
  CreateTemplateDisk4 = 1046
  CreateTemplateClusterType = 1047
  CreateTemplateCoresPerSocket = 1048
  CreateTemplateDatastoreType = 1049

  'GuestCustomization
  GuestCustomizationOsFamily = 1500
  GuestCustomizationCustomizeGuestOS = 1501
  GuestCustomizationRegisteredOwnerName = 1502
  GuestCustomizationRegisteredOwnerOrganization = 1503
  GuestCustomizationProductKey = 1504
  GuestCustomizationIncludeServerLicenseMode = 1505
  GuestCustomizationServerLicenseMode = 1506
  GuestCustomizationMaximumUserConnections = 1507
  GuestCustomizationTimeZone = 1508
  GuestCustomizationComputerName = 1509
  GuestCustomizationComputerNamingMode = 1510
  GuestCustomizationAdminPassword = 1511
  GuestCustomizationAutoLogon = 1512
  GuestCustomizationAutoLogonNumber = 1513
  GuestCustomizationRunOnceCommands = 1514
  GuestCustomizationWorkgroupToJoin = 1515
  GuestCustomizationDomainToJoin = 1516
  GuestCustomizationDomainAdminName = 1517
  GuestCustomizationDomainAdminPassword = 1518
  GuestCustomizationGenerateNewComputerSid = 1519
  GuestCustomizationObtainIPAddress = 1520
  GuestCustomizationObtainDNSServerAddress = 1521
  GuestCustomizationPreferredDNSServerAddress = 1522
  GuestCustomizationAlternateDNSServerAddress = 1523
End Enum

''' <summary>
''' The values are implicit and run from None = 0 to NotifyDeleted = 7, in declaration order.
''' </summary>
Public Enum TaskSuccessEvent As Byte
  None = 0
  PowerStateRefresh
  RefreshVMProperties
  PowerOnAndRefreshProperties
  SendVMPropertiesAfterClone
  SendVMPropertiesAfterCreate
  StartFollowUp
  NotifyDeleted
End Enum

Public Enum FunctionResults As Byte
  ''' <summary>
  ''' Codes 1 to 4 are specific failures, Complete is 100, and the general errors start at 250.
  ''' VEFunctionsResult and CloneCreateResults use the same 100 and 250 markers.
  ''' </summary>
  Unknown = 0
  FileNotFound = 1
  CannotConnectEnvironment = 2
  VersionNotSupported = 3
  ConsolePrerequisitesNotInstalled = 4

  Complete = 100
  ErrorOccurred = 250
  COMErrorOccurred = 251
End Enum

''' <summary>
''' These functions are used by the client in the treeview.
''' All functions needs to be sorted alphabetically (text value).
''' When you add new function here you have to change the resulttext also.
''' </summary>
''' <remarks>CloneFunctions can be found in Module Functions!!!</remarks>
Public Enum VEFunctions As Byte
  ''' <summary>
  ''' Every member after None gets an implicit value by position: ConvertTemplateInVM = 1, Clone = 3
  ''' and StorageDrsRecommendations = 30. Inserting a member anywhere shifts the number of every
  ''' member after it.
  ''' </summary>
  None = 0

  ConvertTemplateInVM
  ConvertVMInTemplate
  Clone
  CloneToTemplate
  CreateVM
  CreateDirectly
  CreateNewConfig
  CreateByClone
  GuestSystemReboot
  ImportStructure
  Protocol
  Migrate
  OpenConsole
  RepairVM
  ShowTemplates

  CopyTemplate
  EditCloneTemplate
  EditCreatTemplate
  CreateTemplate
  EditCloneObject
  EditCreateObject
  ' storage policy based management
  SPBM
  ' functions a connector can list as not supported (022, 016)
  ChangeNetworkConnectionState
  ConnectDisconnectDeviceVM
  NetworkConfiguration
  ResumeVM
  RollbackVM
  SaveStateVM
  SetVMNetwork
  StorageDrsRecommendations
End Enum

''' <summary>
''' VEFunctionsResult
''' </summary>
Public Enum VEFunctionsResult As Byte
  ''' <summary>
  ''' The implicit failure codes run from ConnectionFailed = 1 to VMToolsFailed = 4.
  ''' </summary>
  Unknown = 0
  ConnectionFailed
  PermissionFailed
  PowerStateFailed
  VMToolsFailed

  Complete = 100
  ErrorOccurred = 250
End Enum

''' <summary>
''' There is no explicit None here, so the first member, TemporarySessionUser = 0, is the default
''' value.
''' </summary>
Public Enum VEAccountUseCase As Byte
  TemporarySessionUser
  SavedSessionUser
  GlobalAccount
End Enum

Public Enum CloneCreateResults As Byte
  ''' <summary>
  ''' The implicit failures run from DatastoreMissing = 1 to WrongPowerState = 6.
  ''' </summary>
  UnKnown = 0
  DatastoreMissing
  ParentFolderMissing
  ResourcePoolMissing
  PermissionMissing
  SourceVMMissing
  WrongPowerState
  Complete = 100
  ErrorOccurred = 250
End Enum

''' <summary>
''' State of a task.
''' </summary>
Public Enum TaskStatus

  ''' <summary>Unknown state.</summary>
  Unknown = -1

  ''' <summary>Task is queued and waiting for execution.</summary>
  Queued = 0

  ''' <summary>Task is running.</summary>
  Running = 1

  ''' <summary>Task completed successfully.</summary>
  Success = 2

  ''' <summary>Task cancelld due an error.</summary>
  ErrorOccurred = 3

  ''' <summary>Task was cancelled.</summary>
  Cancelled = 4

  ''' <summary>Task was not found.</summary>
  TaskNotFound = 100
End Enum

#Region "Progress information"

''' <summary>
''' Start, the load steps and RefreshProperties (1 to 52) lie inside the 0 to 99 percentage range
''' named below. Finish is 100, errors start at 150 and cancel or change notices at 200.
''' </summary>
Public Enum ProgressValues As Integer
  'Values lower than zero are invalid - don´t use it
  'Values between 0 and 99 are percentage and can be displayed in a progress bar...

  Start = 1
  BeginLoad = 10
  NextLoop = 11
  AddVMOrTempateRow = 50
  LoadVM = 51
  RefreshProperties = 52
  Finish = 100
  'Errors
  ErrorOccurred = 150
  ''' <summary>
  ''' VMNotFound = 151 lies in the error band, one step above the general ErrorOccurred.
  ''' </summary>
  VMNotFound = 151
  Canceled = 200
  ItemChanged = 201
End Enum

#End Region

Public Enum SearchOptions As Byte
  Unknown = 0

  ''' <summary>
  ''' The bands are: view type 1 to 3, entity scope 10 to 11, result count 20 to 22, time range 30
  ''' to 35, and condition names from 200.
  ''' </summary>
  View_Tasks = 1
  View_Events = 2
  View_Alarms = 3

  Entities_All = 10
  Entities_OnlyObject = 11

  ''' <summary>
  ''' Only the name gives the result count, not the number. For example, Number_50 = 21 and
  ''' Number_200 = 22, so the count cannot be read from the value.
  ''' </summary>
  Number_20 = 20
  Number_50 = 21
  Number_200 = 22

  TR_LastHour = 30
  TR_Last3Hours = 31
  TR_Last12Hours = 32
  TR_Last24Hours = 33
  TR_LastWeek = 34
  TR_Last4Weeks = 35

  'Search conditions name
  TimeRangeStart = 200
  ''' <summary>
  ''' The values from 200 to 206 name the search conditions, while the lower values are the choices
  ''' those conditions can take.
  ''' </summary>
  TimeRangeEnd = 201
  ViewType = 202
  Entities = 203
  Numbers = 204
  ItemIdentifier = 205
  ItemType = 206
End Enum

#End Region
