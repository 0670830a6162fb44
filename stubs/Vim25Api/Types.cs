// Stand-in for the vSphere web-service proxy (Vim25Api, the classes that wsdl.exe makes from the vSphere SDK's
// WSDL): the data types that the VMware connector (016) reads and writes, with the proxy's field names.
using System;

namespace Vim25Api
{
    public class ManagedObjectReference
    {
        public string type; public string Value;
        public override string ToString() { return type + ":" + Value; }
    }
    public class DynamicProperty { public string name; public object val; }
    public class MissingProperty { public string path; public LocalizedMethodFault fault; }
    public class ObjectContent { public ManagedObjectReference obj; public DynamicProperty[] propSet; public MissingProperty[] missingSet; }
    public class SelectionSpec { public string name; }
    public class TraversalSpec : SelectionSpec { public string type; public string path; public bool skip; public bool skipSpecified; public SelectionSpec[] selectSet; }
    public class ObjectSpec { public ManagedObjectReference obj; public bool skip; public bool skipSpecified; public SelectionSpec[] selectSet; }
    public class PropertySpec { public string type; public bool all; public bool allSpecified; public string[] pathSet; }
    public class PropertyFilterSpec { public PropertySpec[] propSet; public ObjectSpec[] objectSet; }
    public class AboutInfo { public string name; public string fullName; public string version; public string apiVersion; }
    public class ServiceContent
    {
        public AboutInfo about; public ManagedObjectReference rootFolder, propertyCollector, sessionManager, authorizationManager,
            customFieldsManager, eventManager, alarmManager, taskManager, storageResourceManager;
    }
    public class UserSession { public string key; public string userName; public string fullName; public DateTime loginTime; }

    // faults
    public class MethodFault { }
    public class LocalizedMethodFault { public MethodFault fault; public string localizedMessage; }
    public class RuntimeFault : MethodFault { }
    public class VimFault : MethodFault { }
    public class ManagedObjectNotFound : RuntimeFault { public ManagedObjectReference obj; }
    public class SecurityError : RuntimeFault { }
    public class NoPermission : SecurityError { public ManagedObjectReference @object; public string privilegeId; }
    public class NotAuthenticated : NoPermission { }
    public class InvalidLogin : VimFault { }
    public class InvalidState : VimFault { }
    public class InvalidPowerState : InvalidState { public VirtualMachinePowerState existingState; }
    public class NotFound : VimFault { }
    public class DuplicateName : VimFault { public string name; }
    public class NotSupported : RuntimeFault { }

    // tasks and events
    public enum TaskInfoState { queued, running, success, error }
    public class TaskReason { }
    public class TaskReasonUser : TaskReason { public string userName; }
    public class TaskInfo
    {
        public string key; public ManagedObjectReference task; public string name; public string descriptionId;
        public ManagedObjectReference entity; public string entityName; public TaskInfoState state; public bool cancelled;
        public LocalizedMethodFault error; public object result; public int progress; public bool progressSpecified;
        public TaskReason reason; public DateTime queueTime; public DateTime startTime; public bool startTimeSpecified;
        public DateTime completeTime; public bool completeTimeSpecified; public int eventChainId;
    }
    public class Description { public string label; public string summary; }
    public class ElementDescription : Description { public string key; }
    public class TaskDescription { public ElementDescription[] methodInfo; public ElementDescription[] state; public ElementDescription[] reason; }
    public enum TaskFilterSpecRecursionOption { self, children, all }
    public enum TaskFilterSpecTimeOption { queuedTime, startedTime, completedTime }
    public class TaskFilterSpecByEntity { public ManagedObjectReference entity; public TaskFilterSpecRecursionOption recursion; }
    public class TaskFilterSpecByTime { public TaskFilterSpecTimeOption timeType; public DateTime beginTime; public bool beginTimeSpecified; public DateTime endTime; public bool endTimeSpecified; }
    public class TaskFilterSpec { public TaskFilterSpecByEntity entity; public TaskFilterSpecByTime time; }
    public enum EventFilterSpecRecursionOption { self, children, all }
    public class EventFilterSpecByEntity { public ManagedObjectReference entity; public EventFilterSpecRecursionOption recursion; }
    public class EventFilterSpecByTime { public DateTime beginTime; public bool beginTimeSpecified; public DateTime endTime; public bool endTimeSpecified; }
    public class EventFilterSpec { public EventFilterSpecByEntity entity; public EventFilterSpecByTime time; }
    public class EventArgument { }
    public class EntityEventArgument : EventArgument { public string name; }
    public class VmEventArgument : EntityEventArgument { public ManagedObjectReference vm; }
    public class Event { public int key; public int chainId; public DateTime createdTime; public string userName; public VmEventArgument vm; public string fullFormattedMessage; }
    public class TaskEvent : Event { public TaskInfo info; }

    // authorization, alarms, custom fields
    public class AuthorizationRole { public int roleId; public bool system; public string name; public string[] privilege; }
    public class AuthorizationDescription { public ElementDescription[] privilege; public ElementDescription[] privilegeGroup; }
    public class Permission { public ManagedObjectReference entity; public string principal; public bool group; public int roleId; public bool propagate; }
    public class AlarmSpec { public string name; public string description; }
    public class AlarmInfo : AlarmSpec { public string key; public ManagedObjectReference alarm; public ManagedObjectReference entity; }
    public class AlarmState { public string key; public ManagedObjectReference entity; public ManagedObjectReference alarm; public DateTime time; }
    public class CustomFieldDef { public int key; public string name; }
    public class CustomFieldValue { public int key; }
    public class CustomFieldStringValue : CustomFieldValue { public string value; }

    // inventory summaries
    public class DatastoreInfo { public string name; public string url; public long freeSpace; }
    public class DatastoreSummary { public ManagedObjectReference datastore; public string name; public string url; public long capacity; public long freeSpace; public bool accessible; public string type; }
    public class StoragePodSummary { public string name; public long capacity; public long freeSpace; }
    public class StorageDrsPodConfigInfo { public bool enabled; }
    public class NetworkSummary { public ManagedObjectReference network; public string name; public bool accessible; }
    public class HostConfigSummary { public string name; public int port; }
    public class HostHardwareSummary { public int cpuMhz; public short numCpuCores; public long memorySize; }
    public class HostListSummary { public ManagedObjectReference host; public HostHardwareSummary hardware; public HostConfigSummary config; }

    // virtual machine
    public enum VirtualMachinePowerState { poweredOff, poweredOn, suspended }
    public enum VirtualMachineToolsStatus { toolsNotInstalled, toolsNotRunning, toolsOld, toolsOk }
    public enum VirtualMachineMovePriority { lowPriority, highPriority, defaultPriority }
    public enum VirtualMachineRelocateTransformation { flat, sparse }
    public class VirtualMachineFileInfo { public string vmPathName; }
    public class VirtualHardware { public VirtualDevice[] device; }
    public class VirtualMachineConfigInfo
    { public string name; public string guestId; public bool template; public string annotation; public string uuid; public VirtualMachineFileInfo files; public VirtualHardware hardware; }
    public class VirtualMachineRuntimeInfo { public ManagedObjectReference host; public VirtualMachinePowerState powerState; public long memoryOverhead; public int maxMemoryUsage; }
    public class VirtualMachineConfigSummary { public int numCpu; }
    public class VirtualMachineQuickStats { public int overallCpuUsage; }
    public class VirtualMachineSummary
    {
        public VirtualMachineConfigSummary config; public VirtualMachineQuickStats quickStats; public VirtualMachineStorageSummary storage;
        public CustomFieldValue[] customValue; public VirtualMachineGuestSummary guest;
    }
    public class GuestInfo { public GuestNicInfo[] net; public GuestStackInfo[] ipStack; }
    public class VirtualMachineGuestSummary { public string guestId; public string guestFullName; public VirtualMachineToolsStatus toolsStatus; public bool toolsStatusSpecified; public string hostName; public string ipAddress; }
    public class VirtualMachineStorageSummary { public long committed; public long uncommitted; public long unshared; }
    public class VirtualMachineSnapshotTree
    {
        public ManagedObjectReference snapshot; public ManagedObjectReference vm; public string name; public string description; public int id;
        public DateTime createTime; public VirtualMachinePowerState state; public bool quiesced; public VirtualMachineSnapshotTree[] childSnapshotList;
    }
    public class VirtualMachineSnapshotInfo { public ManagedObjectReference currentSnapshot; public VirtualMachineSnapshotTree[] rootSnapshotList; }
    public class GuestNicInfo { public string network; public string[] ipAddress; public string macAddress; public bool connected; public int deviceConfigId; public NetIpConfigInfo ipConfig; }
    public class NetIpConfigInfo { public NetIpConfigInfoIpAddress[] ipAddress; }
    public class NetIpConfigInfoIpAddress { public string ipAddress; public int prefixLength; public string origin; public string state; }
    public class GuestStackInfo { public NetIpRouteConfigInfo ipRouteConfig; }
    public class NetIpRouteConfigInfo { public NetIpRouteConfigInfoIpRoute[] ipRoute; }
    public class NetIpRouteConfigInfoIpRoute { public string network; public int prefixLength; public NetIpRouteConfigInfoGateway gateway; }
    public class NetIpRouteConfigInfoGateway { public string ipAddress; public string device; }

    // devices
    public class VirtualDeviceBackingInfo { }
    public class VirtualDeviceDeviceBackingInfo : VirtualDeviceBackingInfo { public string deviceName; public bool useAutoDetect; public bool useAutoDetectSpecified; }
    public class VirtualDeviceRemoteDeviceBackingInfo : VirtualDeviceBackingInfo { public string deviceName; public bool useAutoDetect; public bool useAutoDetectSpecified; }
    public class VirtualDeviceFileBackingInfo : VirtualDeviceBackingInfo { public string fileName; public ManagedObjectReference datastore; }
    public class VirtualDiskFlatVer2BackingInfo : VirtualDeviceFileBackingInfo
    { public string diskMode; public bool thinProvisioned; public bool thinProvisionedSpecified; public bool eagerlyScrub; public bool eagerlyScrubSpecified; }
    public class VirtualCdromRemotePassthroughBackingInfo : VirtualDeviceRemoteDeviceBackingInfo { public bool exclusive; }
    public class VirtualFloppyRemoteDeviceBackingInfo : VirtualDeviceRemoteDeviceBackingInfo { }
    public class VirtualEthernetCardNetworkBackingInfo : VirtualDeviceDeviceBackingInfo { public ManagedObjectReference network; }
    public class DistributedVirtualSwitchPortConnection { public string switchUuid; public string portKey; public string portgroupKey; }
    public class VirtualEthernetCardDistributedVirtualPortBackingInfo : VirtualDeviceBackingInfo { public DistributedVirtualSwitchPortConnection port; }
    public class VirtualDeviceConnectInfo { public bool startConnected; public bool allowGuestControl; public bool connected; }
    public class VirtualDevice
    {
        public int key; public Description deviceInfo; public VirtualDeviceBackingInfo backing; public VirtualDeviceConnectInfo connectable;
        public int controllerKey; public bool controllerKeySpecified; public int unitNumber; public bool unitNumberSpecified;
    }
    public class VirtualController : VirtualDevice { public int busNumber; public int[] device; }
    public class VirtualIDEController : VirtualController { }
    public enum VirtualSCSISharing { noSharing, virtualSharing, physicalSharing }
    public class VirtualSCSIController : VirtualController { public VirtualSCSISharing sharedBus; }
    public class VirtualBusLogicController : VirtualSCSIController { }
    public class VirtualLsiLogicController : VirtualSCSIController { }
    public class VirtualLsiLogicSASController : VirtualSCSIController { }
    public class ParaVirtualSCSIController : VirtualSCSIController { }
    public class VirtualDisk : VirtualDevice { public long capacityInKB; }
    public class VirtualCdrom : VirtualDevice { }
    public class VirtualFloppy : VirtualDevice { }
    public class VirtualMachineVideoCard : VirtualDevice
    { public long videoRamSizeInKB; public bool videoRamSizeInKBSpecified; public bool useAutoDetect; public bool useAutoDetectSpecified; }
    public class VirtualEthernetCard : VirtualDevice { public string addressType; public string macAddress; public bool wakeOnLanEnabled; public bool wakeOnLanEnabledSpecified; }
    public class VirtualE1000 : VirtualEthernetCard { }
    public class VirtualE1000e : VirtualEthernetCard { }
    public class VirtualPCNet32 : VirtualEthernetCard { }
    public class VirtualVmxnet : VirtualEthernetCard { }
    public class VirtualVmxnet2 : VirtualVmxnet { }
    public class VirtualVmxnet3 : VirtualVmxnet { }
    public enum VirtualDeviceConfigSpecOperation { add, remove, edit }
    public enum VirtualDeviceConfigSpecFileOperation { create, destroy, replace }
    public class VirtualDeviceConfigSpec
    {
        public VirtualDeviceConfigSpecOperation operation; public bool operationSpecified;
        public VirtualDeviceConfigSpecFileOperation fileOperation; public bool fileOperationSpecified; public VirtualDevice device;
    }

    // specs
    public class VirtualMachineConfigSpec
    {
        public string name; public string guestId; public string alternateGuestName; public string annotation; public VirtualMachineFileInfo files;
        public int numCPUs; public bool numCPUsSpecified; public int numCoresPerSocket; public bool numCoresPerSocketSpecified;
        public long memoryMB; public bool memoryMBSpecified; public VirtualDeviceConfigSpec[] deviceChange;
    }
    public class VirtualMachineRelocateSpecDiskLocator { public int diskId; public ManagedObjectReference datastore; public VirtualDeviceBackingInfo diskBackingInfo; }
    public class VirtualMachineRelocateSpec
    {
        public ManagedObjectReference datastore; public ManagedObjectReference pool; public ManagedObjectReference host;
        public VirtualMachineRelocateSpecDiskLocator[] disk; public VirtualMachineRelocateTransformation transform; public bool transformSpecified;
    }
    public class VirtualMachineCloneSpec
    { public VirtualMachineRelocateSpec location; public bool template; public VirtualMachineConfigSpec config; public CustomizationSpec customization; public bool powerOn; }
    public class GuestOsDescriptor
    {
        public string id; public string family; public string fullName; public int supportedMaxCPUs;
        public int numSupportedPhysicalSockets; public bool numSupportedPhysicalSocketsSpecified; public int numSupportedCoresPerSocket; public bool numSupportedCoresPerSocketSpecified;
        public int supportedMinMemMB; public int supportedMaxMemMB; public int recommendedMemMB; public int recommendedColorDepth;
        public string[] supportedDiskControllerList; public string recommendedSCSIController; public string recommendedDiskController;
        public int supportedNumDisks; public long recommendedDiskSizeMB; public bool supportsVMI; public bool supportsVMISpecified; public bool supportsWakeOnLan;
        public bool supportsCpuHotAdd; public bool supportsCpuHotAddSpecified; public bool supportsCpuHotRemove; public bool supportsCpuHotRemoveSpecified;
        public bool supportsMemoryHotAdd; public bool supportsMemoryHotAddSpecified; public bool supportsSlaveDisk; public bool supportsSlaveDiskSpecified;
        public string[] supportedEthernetCard; public string recommendedEthernetCard;
    }
    public class VirtualMachineConfigOption { public GuestOsDescriptor[] guestOSDescriptor; public VirtualDevice[] defaultDevice; }
    public class VirtualMachineTargetInfo { public string name; }
    public class VirtualMachineNetworkInfo : VirtualMachineTargetInfo { public NetworkSummary network; }
    public class ConfigTarget { public VirtualMachineNetworkInfo[] network; }

    // storage DRS
    public class PodDiskLocator { public int diskId; public VirtualDeviceBackingInfo diskBackingInfo; }
    public class VmPodConfigForPlacement { public ManagedObjectReference storagePod; public PodDiskLocator[] disk; }
    public class StorageDrsPodSelectionSpec { public VmPodConfigForPlacement[] initialVmConfig; public ManagedObjectReference storagePod; }
    public class StoragePlacementSpec
    {
        public string type; public VirtualMachineMovePriority priority; public bool prioritySpecified; public ManagedObjectReference vm;
        public StorageDrsPodSelectionSpec podSelectionSpec; public VirtualMachineCloneSpec cloneSpec; public string cloneName;
        public VirtualMachineConfigSpec configSpec; public VirtualMachineRelocateSpec relocateSpec;
        public ManagedObjectReference resourcePool; public ManagedObjectReference host; public ManagedObjectReference folder;
    }
    public class ClusterRecommendation { public string key; public string type; public string reasonText; public ManagedObjectReference target; }
    public class ClusterDrsFaultsFaultsByVm { public ManagedObjectReference vm; public LocalizedMethodFault[] fault; }
    public class ClusterDrsFaults { public string reason; public ClusterDrsFaultsFaultsByVm[] faultsByVm; }
    public class StoragePlacementResult { public ClusterRecommendation[] recommendations; public ClusterDrsFaults drsFault; }
    public class ApplyStorageRecommendationResult { public ManagedObjectReference vm; }

    // guest customization
    public class CustomizationPassword { public string value; public bool plainText; }
    public class CustomizationName { }
    public class CustomizationFixedName : CustomizationName { public string name; }
    public class CustomizationVirtualMachineName : CustomizationName { }
    public class CustomizationIpGenerator { }
    public class CustomizationDhcpIpGenerator : CustomizationIpGenerator { }
    public class CustomizationFixedIp : CustomizationIpGenerator { public string ipAddress; }
    public class CustomizationIpV6Generator { }
    public class CustomizationFixedIpV6 : CustomizationIpV6Generator { public string ipAddress; public int subnetMask; }
    public class CustomizationIPSettingsIpV6AddressSpec { public CustomizationIpV6Generator[] ip; public string[] gateway; }
    public class CustomizationIPSettings
    { public CustomizationIpGenerator ip; public string subnetMask; public string[] gateway; public CustomizationIPSettingsIpV6AddressSpec ipV6Spec; public string[] dnsServerList; }
    public class CustomizationAdapterMapping { public string macAddress; public CustomizationIPSettings adapter; }
    public class CustomizationGlobalIPSettings { public string[] dnsSuffixList; public string[] dnsServerList; }
    public class CustomizationGuiRunOnce { public string[] commandList; }
    public class CustomizationGuiUnattended { public CustomizationPassword password; public int timeZone; public bool autoLogon; public int autoLogonCount; }
    public class CustomizationUserData { public string fullName; public string orgName; public CustomizationName computerName; public string productId; }
    public class CustomizationIdentification { public string joinWorkgroup; public string joinDomain; public string domainAdmin; public CustomizationPassword domainAdminPassword; }
    public enum CustomizationLicenseDataMode { perServer, perSeat }
    public class CustomizationLicenseFilePrintData { public CustomizationLicenseDataMode autoMode; public int autoUsers; public bool autoUsersSpecified; }
    public class CustomizationIdentitySettings { }
    public class CustomizationSysprep : CustomizationIdentitySettings
    {
        public CustomizationGuiUnattended guiUnattended; public CustomizationUserData userData; public CustomizationGuiRunOnce guiRunOnce;
        public CustomizationIdentification identification; public CustomizationLicenseFilePrintData licenseFilePrintData;
    }
    public class CustomizationOptions { }
    public class CustomizationWinOptions : CustomizationOptions { public bool changeSID; public bool deleteAccounts; }
    public class CustomizationSpec
    { public CustomizationOptions options; public CustomizationIdentitySettings identity; public CustomizationGlobalIPSettings globalIPSettings; public CustomizationAdapterMapping[] nicSettingMap; }
}
