' Builds a virtual machine configuration from caller-supplied creation properties and submits it
' to an ESX or vCenter endpoint through the Vim25 API. It first decides where the VM files go: a
' plain datastore, a storage pod, or the first datastore inside a pod. It then queries the compute
' resource's environment browser for the host's default IDE controllers and queues add-specs for
' the SCSI controller, disks, CD-ROM, floppy, video card and network adapters. Counters shared
' between the disk and CD-ROM steps keep unit numbers on each controller distinct. When the chosen
' pod has Storage DRS enabled, creation goes through RecommendDatastores and
' ApplyStorageDrsRecommendation_Task; otherwise it goes through CreateVM_Task. Any
' managed-object-not-found failure is rethrown with a localized message that names the matching
' object the caller chose.
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports System.Linq
Imports System.ComponentModel
Imports System.Net.Security
Imports vWinCommonLib
Imports Vim25Api


Partial Public Class ESXEnvironment
    Inherits VEConnector

    ''' <summary>
    ''' Create VM in the VE
    ''' </summary>
    ''' <param name="CreateProperties">Create Properties to be committed</param>
    ''' <param name="CreateTaskIdentifier">Create VM Task Identifier</param>
    ''' <returns>Status</returns>
    Public Overrides Function CreateVM( _
                        ByVal CreateProperties As CreatePropertiesToCommit, _
                        ByRef CreateTaskIdentifier As String) As Boolean

        ' The connection is made on first use. The method returns False when that connection
        ' fails or storage placement gives neither a recommendation nor a fault; other failures
        ' surface as exceptions.
        If m_service Is Nothing Then
            If Not ConnectEnvironment() Then Return False
        End If

        ' These counters track the next free unit number on the second default IDE controller, the
        ' first default IDE controller and the SCSI controller, in that order. Each starts at
        ' zero, and both the disk loop and the CD-ROM step read them, so a CD-ROM is placed after
        ' any disks on the same controller.
        Dim updunum As Integer
        Dim idenum As Integer
        Dim sciCSICOunt As Integer

        '//set file path(reference to ManagedObjectReference type)
        Dim filespath As Vim25Api.ManagedObjectReference = Nothing
        ' This holds the bracketed datastore name used for the VM path and disk backings. It stays
        ' Nothing when an SDRS pod is chosen directly, and the pod name in filespodName is used
        ' instead.
        Dim filesDatastoreName As String = Nothing
        Dim filespodName As String = Nothing

        ' This is set from the pod's SDRS config, whether the pod was chosen directly or is the
        ' parent of the chosen datastore. Together with PodMor it decides later whether creation
        ' goes through storage placement recommendation.
        Dim isstoragedrs As Boolean = False
        Dim PodMor As Vim25Api.ManagedObjectReference = Nothing

        Try
            ' Value-type fields are paired with their Specified flags because the generated SOAP
            ' proxy leaves out any value-type field whose flag is False.
            Dim configspec As Vim25Api.VirtualMachineConfigSpec = New Vim25Api.VirtualMachineConfigSpec()
            With configspec
                .alternateGuestName = CreateProperties.AlternateGuestName
                .annotation = CreateProperties.VMDescription
                .name = CreateProperties.VMName

                .guestId = CreateProperties.GuestID
                .memoryMB = CreateProperties.MemoryinMB : .memoryMBSpecified = True
                .numCPUs = CreateProperties.VirtualProcessors : .numCPUsSpecified = True
                ' Cores per socket is sent only when it is positive. Zero or a negative value
                ' leaves the field unspecified, so the server default applies.
                If CreateProperties.CoresPerSocket > 0 Then
                    .numCoresPerSocket = CreateProperties.CoresPerSocket : .numCoresPerSocketSpecified = True
                End If

                ' Placement has three cases: a storage pod with SDRS on, a storage pod with SDRS
                ' off (its first child datastore is used), or a single datastore. The single
                ' datastore may itself sit in a pod, and that case is checked further down.
                If CreateProperties.Datastore.MyType = VEStructureTypes.DatastoreCluster Then
                    '//storage pod
                    PodMor = GetManagedObject(CreateProperties.Datastore)
                    filespodName = CreateProperties.Datastore.Name
                    ' Both pod properties are fetched in one call. If the call returns Nothing,
                    ' childEntities stays Nothing and isstoragedrs stays False, so no files path
                    ' is set for the VM.
                    Dim propsets() As Vim25Api.DynamicProperty = GetProperties(PodMor, New String() _
                                                {"childEntity", _
                                                 "podStorageDrsEntry.storageDrsConfig.podConfig"})
                    Dim childEntities As Vim25Api.ManagedObjectReference() = Nothing

                    If Not propsets Is Nothing Then

                        For Each dynprop As Vim25Api.DynamicProperty In propsets
                            Select Case dynprop.name
                                Case "childEntity"
                                    childEntities = dynprop.val
                                Case "podStorageDrsEntry.storageDrsConfig.podConfig"
                                    Dim podConfigInfo As Vim25Api.StorageDrsPodConfigInfo = dynprop.val
                                    isstoragedrs = podConfigInfo.enabled
                            End Select
                        Next
                    End If

                    If isstoragedrs Then
                        '//SDRS is enabled, specify only the storage pod name in the vmPathName
                        Dim files As Vim25Api.VirtualMachineFileInfo = New Vim25Api.VirtualMachineFileInfo()
                        ' With SDRS on, the path names only the pod, for example "[GoldPod]", and
                        ' the actual datastore is left to the placement recommendation.
                        files.vmPathName = "[" + filespodName + "]"

                        .files = files
                    Else
                        '//sdrs is disabled, use datastore in the storage pod
                        If Not (childEntities Is Nothing) Then
                            ' With SDRS off, the pod's first child in the returned order is used.
                            ' If the pod has no children, or its name is not a string, .files is
                            ' never assigned and filesDatastoreName stays Nothing, so disk
                            ' backings get no file name.
                            If childEntities.Length > 0 Then
                                Dim propset As Vim25Api.DynamicProperty = GetProperty(childEntities(0), "name")

                                If Not (propset Is Nothing) AndAlso TypeOf propset.val Is String Then
                                    filesDatastoreName = propset.val

                                    Dim files As Vim25Api.VirtualMachineFileInfo = New Vim25Api.VirtualMachineFileInfo()
                                    files.vmPathName = "[" + filesDatastoreName + "]"

                                    .files = files
                                End If
                            End If
                        End If
                    End If
                Else
                    ' For a single datastore, the VM path is just the bracketed datastore name,
                    ' for example "[ds1]".
                    filespath = GetManagedObject(CreateProperties.Datastore)
                    filesDatastoreName = CreateProperties.Datastore.Name

                    Dim files As Vim25Api.VirtualMachineFileInfo = New Vim25Api.VirtualMachineFileInfo()
                    files.vmPathName = "[" + filesDatastoreName + "]"

                    .files = files

                    ' Even a datastore chosen directly can belong to a pod. Reading its parent
                    ' lets an SDRS-enabled pod still route creation through placement
                    ' recommendation, while filesDatastoreName keeps the caller's datastore.
                    Dim datastoreParentPropSet As Vim25Api.DynamicProperty = GetProperty(filespath, "parent")
                    Dim datastoreParent As Vim25Api.ManagedObjectReference = Nothing
                    If Not (datastoreParentPropSet Is Nothing) AndAlso TypeOf datastoreParentPropSet.val Is Vim25Api.ManagedObjectReference Then
                        datastoreParent = datastoreParentPropSet.val
                        ' The managed object type is compared case-insensitively by upper-casing
                        ' both sides.
                        If datastoreParent.type.ToUpper = "StoragePod".ToUpper Then
                            PodMor = datastoreParent

                            Dim propset As Vim25Api.DynamicProperty = GetProperty(PodMor, "podStorageDrsEntry.storageDrsConfig.podConfig")
                            If propset IsNot Nothing AndAlso TypeOf propset.val Is Vim25Api.StorageDrsPodConfigInfo Then
                                Dim podConfigInfo As Vim25Api.StorageDrsPodConfigInfo = propset.val
                                isstoragedrs = podConfigInfo.enabled
                            End If
                        End If
                    End If
                End If
            End With

            ' A queue keeps insertion order, and that order becomes the order of
            ' configspec.deviceChange.
            Dim devicearray As Queue(Of VirtualDeviceConfigSpec) = New Queue(Of VirtualDeviceConfigSpec)

            '//query the host's environment browser
            Dim environmentBrowserPropSet As Vim25Api.DynamicProperty = Nothing

            ' A cluster target is looked up first as a ComputeResource. Only if that lookup throws
            ' is it looked up again as a Cluster. A standalone server is resolved directly from
            ' its own reference.
            If CreateProperties.Cluster.MyType = VEStructureTypes.Cluster Then
                '//cluster - ESX is connected by vCenter

                Try
                    environmentBrowserPropSet = GetProperty(GetManagedObjectByType(VEStructureTypes.ComputeResource, CreateProperties.Cluster.Identifier), "environmentBrowser")
                Catch
                    environmentBrowserPropSet = GetProperty(GetManagedObjectByType(VEStructureTypes.Cluster, CreateProperties.Cluster.Identifier), "environmentBrowser")
                End Try
            Else
                '//Server -- ESX is connected directly
                environmentBrowserPropSet = GetProperty(GetManagedObject(CreateProperties.Cluster), "environmentBrowser")
            End If

            Dim envbrowser As ManagedObjectReference = environmentBrowserPropSet.val
            ' The environment browser belongs to the compute resource, but the config option is
            ' queried for the specific target host. No key is passed, so the host's default option
            ' descriptor is returned, including its default devices.
            Dim configOption As Vim25Api.VirtualMachineConfigOption = QueryConfigOption(envbrowser, Nothing, GetManagedObjectByType(VEStructureTypes.HostSystem, CreateProperties.Host.Identifier))

            ' The first default IDE controller found becomes defaultide0 and the second becomes
            ' defaultide1, after which the scan stops. If the host reports fewer controllers, the
            ' missing ones stay Nothing.
            Dim defaultide0 As VirtualDevice = Nothing
            Dim defaultide1 As VirtualDevice = Nothing

            For Each device As VirtualDevice In configOption.defaultDevice
                If TypeOf (device) Is VirtualIDEController Then
                    If defaultide0 Is Nothing Then
                        defaultide0 = device
                    Else
                        defaultide1 = device
                        Exit For
                    End If
                End If
            Next


            'Create SCSIController
            Dim scsicontroller As VirtualSCSIController = Nothing
            ' The controller gets bus 0 and the fixed key 1. That key is only a reference within
            ' this spec, used by SCSI disks and a SCSI CD-ROM through scsicontroller.key.
            If CreateProperties.AddSCSIController Then
                Dim scsiControllerConfigSpec As VirtualDeviceConfigSpec = New VirtualDeviceConfigSpec()
                With scsiControllerConfigSpec
                    .operation = VirtualDeviceConfigSpecOperation.add : .operationSpecified = True

                    ' Any controller type not listed explicitly, including the default value,
                    ' falls to the LSI Logic parallel controller.
                    Select Case CreateProperties.SCSIControllerType
                        Case SCSIControllerTypes.BusLogicParallel
                            scsicontroller = New VirtualBusLogicController()
                        Case SCSIControllerTypes.LSILogicSAS
                            scsicontroller = New VirtualLsiLogicSASController()
                        Case SCSIControllerTypes.VMwareParavirtual
                            scsicontroller = New ParaVirtualSCSIController()
                        Case Else
                            scsicontroller = New VirtualLsiLogicController()
                    End Select


                    With scsicontroller
                        .busNumber = 0
                        .key = 1
                        .sharedBus = VirtualSCSISharing.noSharing
                    End With
                    .device = scsicontroller

                    devicearray.Enqueue(scsiControllerConfigSpec)
                End With
            End If

            ' Disks are built only for the create-new-disk option when the Disks collection
            ' exists. They are processed in the order the dictionary returns its values.
            If CreateProperties.VirtualDiskOption = VirtualDiskOptions.CreateNewVirtualDisk And CreateProperties.Disks IsNot Nothing Then
                ' New disks get negative temporary keys: the first disk gets -1, the second -2,
                ' and so on. These keys stay distinct from the positive keys of other devices, and
                ' the SDRS path later uses them as pod disk ids.
                Dim unitNumber As Integer = -1
                For Each disk As CreateDiskOptions In CreateProperties.Disks.Values
                    Dim vmcissDisks As VirtualDeviceConfigSpec = New VirtualDeviceConfigSpec()

                    With vmcissDisks
                        .fileOperation = VirtualDeviceConfigSpecFileOperation.create : .fileOperationSpecified = True
                        .operation = VirtualDeviceConfigSpecOperation.add : .operationSpecified = True

                        Dim vd0elecd As VirtualDisk = New VirtualDisk()
                        With vd0elecd
                            .key = unitNumber

                            ' A SCSI disk takes SCSI units 0, 1, 2 and so on, and relies on the
                            ' controller created above having been requested. An IDE disk fills
                            ' units 0 and 1 of the first IDE controller, then counts up on the
                            ' second. For example, three IDE disks land on ide0 unit 0, ide0 unit
                            ' 1 and ide1 unit 0.
                            If disk.IsSCSIDisk = True Then
                                .controllerKey = scsicontroller.key
                                .unitNumber = 0 + sciCSICOunt
                                sciCSICOunt = sciCSICOunt + 1
                            Else
                                If idenum < 2 Then
                                    .controllerKey = defaultide0.key
                                    .unitNumber = 0 + idenum
                                    idenum = idenum + 1
                                Else
                                    ' When there is no second IDE controller, the disk is skipped
                                    ' entirely. Continue For also skips the key decrement, so the
                                    ' next disk reuses that negative key.
                                    If defaultide1 Is Nothing Then
                                        Continue For
                                    Else
                                        .controllerKey = defaultide1.key
                                        .unitNumber = 0 + updunum
                                        updunum = updunum + 1
                                    End If
                                End If
                            End If
                            .controllerKeySpecified = True : .unitNumberSpecified = True

                            .capacityInKB = disk.VirtualDiskCapacityInKB
                            Dim vdfbid As VirtualDiskFlatVer2BackingInfo = New VirtualDiskFlatVer2BackingInfo()
                            With vdfbid
                                ' The backing file name uses the datastore name when there is one.
                                ' Otherwise it uses the pod name, but only under SDRS; if neither
                                ' applies, fileName stays Nothing. A bracketed name with nothing
                                ' after it, such as "[ds1] ", names only the datastore.
                                If String.IsNullOrEmpty(filesDatastoreName) Then
                                    If isstoragedrs AndAlso Not String.IsNullOrEmpty(filespodName) Then
                                        .fileName = "[" + filespodName + "] "
                                    End If
                                Else
                                    .fileName = "[" + filesDatastoreName + "] "
                                End If
                                .diskMode = "persistent"
                                ' Eager scrubbing follows the cluster fault tolerance option. Thin
                                ' provisioning comes from converting the disk format value to
                                ' Boolean.
                                .eagerlyScrub = disk.ClusterFaultTolerance : .eagerlyScrubSpecified = True
                                .thinProvisioned = Convert.ToBoolean(disk.HardDiskFormat) : .thinProvisionedSpecified = True
                            End With
                            .backing = vdfbid
                        End With
                        .device = vd0elecd
                    End With

                    devicearray.Enqueue(vmcissDisks)
                    unitNumber = unitNumber - 1
                Next
            End If

            ' A CD-ROM is added only if the host has a first default IDE controller, even when a
            ' SCSI drive is requested. It uses the fixed key 80 and a remote passthrough backing
            ' with an empty device name and auto-detect turned off.
            If CreateProperties.CDRomType <> CDRomTypes.NoCDRomDVDDrive Then
                Dim vde As VirtualDeviceConfigSpec = Nothing
                If Not defaultide0 Is Nothing Then
                    vde = New VirtualDeviceConfigSpec()
                    With vde
                        .operation = VirtualDeviceConfigSpecOperation.add : .operationSpecified = True

                        Dim cdrombacking As VirtualCdromRemotePassthroughBackingInfo = New VirtualCdromRemotePassthroughBackingInfo()

                        With cdrombacking
                            .deviceName = String.Empty
                            .useAutoDetect = False : .useAutoDetectSpecified = True
                        End With
                        Dim cdrom0 As VirtualCdrom = New VirtualCdrom()
                        With cdrom0
                            .backing = cdrombacking
                            .key = 80
                            If CreateProperties.CDRomType = CDRomTypes.SCSI Then
                                ' A SCSI drive is placed on the SCSI controller built above, at
                                ' the next free SCSI unit. That controller must therefore have
                                ' been requested.
                                .controllerKey = scsicontroller.key
                                .unitNumber = 0 + sciCSICOunt
                            Else
                                ' The IDE drive takes the next unit after any IDE disks, and the
                                ' counters are not advanced because no later device uses them. For
                                ' example, one IDE disk puts the CD-ROM at ide0 unit 1, and two
                                ' IDE disks put it at ide1 unit 0.
                                If idenum < 2 Then
                                    .controllerKey = defaultide0.key
                                    .unitNumber = idenum
                                Else
                                    If Not defaultide1 Is Nothing Then
                                        .controllerKey = defaultide1.key
                                    End If
                                    .unitNumber = updunum
                                End If
                            End If
                            .controllerKeySpecified = True
                            .unitNumberSpecified = True
                        End With

                        .device = cdrom0
                    End With
                    devicearray.Enqueue(vde)
                End If
            End If

            ' The floppy uses the fixed key 3 and a remote device backing on "/dev/fd0". No
            ' controller key or unit number is set for it.
            If CreateProperties.AttachFloppy Then
                Dim vmcifloppy As VirtualDeviceConfigSpec = New VirtualDeviceConfigSpec()
                With vmcifloppy
                    .operation = VirtualDeviceConfigSpecOperation.add : .operationSpecified = True


                    Dim vfbi0 As VirtualFloppyRemoteDeviceBackingInfo = New VirtualFloppyRemoteDeviceBackingInfo()
                    With vfbi0
                        .deviceName = "/dev/fd0"
                        .useAutoDetect = False : .useAutoDetectSpecified = True
                    End With

                    Dim vfloppy As VirtualFloppy = New VirtualFloppy()
                    With vfloppy
                        .backing = vfbi0
                        .key = 3
                    End With

                    .device = vfloppy
                End With
                devicearray.Enqueue(vmcifloppy)
            End If

            ' A video card spec is added only when defaults are not wanted. It has key 500 and
            ' sets either auto-detect or an explicit video RAM size in KB, never both.
            If Not CreateProperties.UseDefaultVideoCardSettings Then
                Dim vmciVideo As VirtualDeviceConfigSpec = New VirtualDeviceConfigSpec()
                With vmciVideo
                    .operation = VirtualDeviceConfigSpecOperation.add : .operationSpecified = True

                    Dim vcard As VirtualMachineVideoCard = New VirtualMachineVideoCard()
                    With vcard
                        .key = 500
                        If CreateProperties.VideoCardUseAutoDetect Then
                            .useAutoDetect = True : .useAutoDetectSpecified = True
                        Else
                            .videoRamSizeInKB = CreateProperties.VideoRAM : .videoRamSizeInKBSpecified = True
                        End If
                    End With
                    .device = vcard
                End With
                devicearray.Enqueue(vmciVideo)
            End If

            ' The default adapter is a PCNet32 with key 4 and a generated MAC, bound by name to
            ' the first network in the host's config target. No connect info is set on it.
            If CreateProperties.UseDefaultNetworkController Then
                '//query the default network

                Dim vmcictrl As VirtualDeviceConfigSpec = New VirtualDeviceConfigSpec()
                Dim configtarget As Vim25Api.ConfigTarget = QueryConfigTarget(envbrowser, GetManagedObjectByType(VEStructureTypes.HostSystem, CreateProperties.Host.Identifier))
                ' If the host's config target lists no networks, no adapter is added, and creation
                ' continues without one.
                If Not (configtarget.network Is Nothing) AndAlso configtarget.network.Length > 0 Then
                    'Create but don't connect a new pcnet32
                    With vmcictrl
                        .operation = VirtualDeviceConfigSpecOperation.add : .operationSpecified = True

                        Dim pcnet32 As VirtualPCNet32 = New VirtualPCNet32()
                        Dim vnbi0 As VirtualEthernetCardNetworkBackingInfo = New VirtualEthernetCardNetworkBackingInfo()
                        vnbi0.deviceName = configtarget.network(0).network.name
                        With pcnet32
                            .addressType = "generated"
                            .backing = vnbi0
                            .key = 4
                        End With

                        .device = pcnet32
                    End With
                    devicearray.Enqueue(vmcictrl)
                End If
            Else
                ' Custom adapters get keys 4, 5, 6 and so on in the order the dictionary returns
                ' its values. Any adapter type not listed explicitly becomes a PCNet32.
                If CreateProperties.Networks IsNot Nothing Then
                    Dim unitNum As Integer = 0

                    For Each NetworkOptions As NetworkAdapterOptions In CreateProperties.Networks.Values
                        Dim vmcictrl As VirtualDeviceConfigSpec = New VirtualDeviceConfigSpec()
                        With vmcictrl
                            .operation = VirtualDeviceConfigSpecOperation.add : .operationSpecified = True

                            Dim netdev As VirtualEthernetCard = Nothing
                            Select Case NetworkOptions.AdapterType
                                Case NetworkControllerTypes.VMXNET3
                                    netdev = New VirtualVmxnet3()
                                Case NetworkControllerTypes.VMXNET2
                                    netdev = New VirtualVmxnet2()
                                Case NetworkControllerTypes.VMXNET
                                    netdev = New VirtualVmxnet()
                                Case NetworkControllerTypes.E1000
                                    netdev = New VirtualE1000()
                                Case NetworkControllerTypes.E1000E
                                    netdev = New VirtualE1000e()
                                Case Else
                                    netdev = New VirtualPCNet32()
                            End Select

                            ' A distributed portgroup adapter is backed by the switch UUID read
                            ' from the portgroup's switch and by the portgroup key, which is the
                            ' network's Identifier. If the switch property comes back Nothing, the
                            ' adapter is queued with no backing.
                            If NetworkOptions.Network.MyType = VEStructureTypes.DistributedVirtualPortgroup Then
                                Dim dvpgMor As Vim25Api.ManagedObjectReference = GetManagedObject(NetworkOptions.Network)
                                Dim dvssPropSet As Vim25Api.DynamicProperty = GetProperty(dvpgMor, "config.distributedVirtualSwitch")

                                If dvssPropSet IsNot Nothing Then
                                    Dim dvssMor As Vim25Api.ManagedObjectReference = dvssPropSet.val
                                    Dim uuidPropSet As Vim25Api.DynamicProperty = GetProperty(dvssMor, "uuid")
                                    Dim nicBacking As New VirtualEthernetCardDistributedVirtualPortBackingInfo()
                                    nicBacking.port = New DistributedVirtualSwitchPortConnection()
                                    nicBacking.port.portgroupKey = NetworkOptions.Network.Identifier
                                    nicBacking.port.switchUuid = uuidPropSet.val.ToString()

                                    'Specify the uuid and dvpgid for the network adapter to be attached to,
                                    netdev.backing = nicBacking
                                End If
                            Else
                                ' A standard network adapter is backed by the network's managed
                                ' object reference and by the display name the caller supplied.
                                Dim networkMor As Vim25Api.ManagedObjectReference = GetManagedObject(NetworkOptions.Network)
                                Dim networkNamePropSet As Vim25Api.DynamicProperty = GetProperty(networkMor, "name")

                                Dim nicBacking As New VirtualEthernetCardNetworkBackingInfo()
                                nicBacking.network = networkMor
                                nicBacking.deviceName = NetworkOptions.Network.DisplayName
                                netdev.backing = nicBacking
                            End If

                            ' The key is the adapter's position offset by 4, so the third adapter
                            ' gets key 6. These keys match the key used by the default adapter.
                            netdev.key = 4 + unitNum

                            Dim dci As Vim25Api.VirtualDeviceConnectInfo = New Vim25Api.VirtualDeviceConnectInfo()
                            dci.startConnected = NetworkOptions.ConnectAtPowerOn
                            netdev.connectable = dci

                            ' The MAC is set manually only when the flag is on and an address was
                            ' given. In every other case the address type is "Assigned".
                            If NetworkOptions.UseMACAddress AndAlso Not String.IsNullOrEmpty(NetworkOptions.MACAddress) Then
                                netdev.addressType = "Manual"
                                netdev.macAddress = NetworkOptions.MACAddress
                            Else
                                netdev.addressType = "Assigned"
                            End If
                            netdev.wakeOnLanEnabled = NetworkOptions.WakeOnLanEnabled
                            netdev.wakeOnLanEnabledSpecified = True

                            .device = netdev
                        End With

                        devicearray.Enqueue(vmcictrl)

                        unitNum += 1
                    Next
                End If
            End If

            ' The resulting device order is: SCSI controller, disks, CD-ROM, floppy, video card,
            ' then network adapters. Each entry appears only when its condition above held.
            configspec.deviceChange = devicearray.ToArray

            '//task mor
            Dim CreateVMTaskMor As Vim25Api.ManagedObjectReference = Nothing

            '//environment WMware service methods parameters
            Dim vmfoldermor As Vim25Api.ManagedObjectReference = GetManagedObjectByType(VEStructureTypes.VMFolder, CreateProperties.VMFolder.Identifier)
            ' An EsxManagedObjectNotFoundException raised by any step inside this Try is handled
            ' by the catch block at the end, which maps it to the object the caller chose.
            Dim resourcepool As Vim25Api.ManagedObjectReference = GetManagedObjectByType(VEStructureTypes.ResourcePool, CreateProperties.ResourcePool.Identifier)
            Dim host As Vim25Api.ManagedObjectReference = GetManagedObjectByType(VEStructureTypes.HostSystem, CreateProperties.Host.Identifier)

            '//get mor's name for search
            Dim folderNamePropertySet As Vim25Api.DynamicProperty = Nothing
            Dim resourcepoolNamePropertySet As Vim25Api.DynamicProperty = Nothing
            Dim hostNamePropertySet As Vim25Api.DynamicProperty = Nothing

            If Not vmfoldermor Is Nothing Then
                folderNamePropertySet = GetProperty(vmfoldermor, "name")
            End If

            If Not resourcepool Is Nothing Then
                resourcepoolNamePropertySet = GetProperty(resourcepool, "name")
            End If

            If Not host Is Nothing Then
                hostNamePropertySet = GetProperty(host, "name")
            End If

            ' Creation goes through Storage DRS only when SDRS is enabled and a pod reference was
            ' resolved. Otherwise the VM is created directly with the config spec.
            If isstoragedrs AndAlso Not PodMor Is Nothing Then
                '/call recommendation for create
                Dim podspec As Vim25Api.StorageDrsPodSelectionSpec = New Vim25Api.StorageDrsPodSelectionSpec
                podspec.storagePod = PodMor
                Dim disklocators As List(Of Vim25Api.PodDiskLocator) = New List(Of Vim25Api.PodDiskLocator)
                Dim vmdisklocators As List(Of Vim25Api.VirtualMachineRelocateSpecDiskLocator) = New List(Of Vim25Api.VirtualMachineRelocateSpecDiskLocator)

                '//convert info into disks
                For Each deviceconfig As Vim25Api.VirtualDeviceConfigSpec In configspec.deviceChange
                    ' Each new VirtualDisk in the device list gets a PodDiskLocator keyed by its
                    ' negative temporary key. For example, two disks give disk ids -1 and -2, so
                    ' the recommendation can place every disk in the pod.
                    If TypeOf deviceconfig.device Is Vim25Api.VirtualDisk Then
                        Dim vmdisk As Vim25Api.VirtualDisk = deviceconfig.device
                        '//create a pod disk locator record
                        Dim poddiskloc As Vim25Api.PodDiskLocator = New Vim25Api.PodDiskLocator()
                        poddiskloc.diskId = vmdisk.key
                        disklocators.Add(poddiskloc)
                    End If
                Next

                '//set initial vm pod config
                If (disklocators.Count > 0) Then
                    ' The initial VM pod config is set only when at least one disk is being
                    ' created. Without disks, initialVmConfig is left unset.
                    Dim podplacement As Vim25Api.VmPodConfigForPlacement = New Vim25Api.VmPodConfigForPlacement
                    podplacement.storagePod = PodMor
                    podplacement.disk = disklocators.ToArray
                    podspec.initialVmConfig = New Vim25Api.VmPodConfigForPlacement() {podplacement}
                End If

                ' The placement request of type "create" carries the complete config spec, folder,
                ' resource pool and host. The recommendation therefore covers the same VM that
                ' CreateVM_Task would otherwise create.
                Dim spspec As Vim25Api.StoragePlacementSpec = New Vim25Api.StoragePlacementSpec
                spspec.podSelectionSpec = podspec
                spspec.type = "create"
                spspec.folder = vmfoldermor
                spspec.configSpec = configspec
                spspec.resourcePool = resourcepool
                spspec.host = host

                ' Recommend datastores for creating virtual machine from recommendation list.
                Dim startplaceresult As Vim25Api.StoragePlacementResult = RecommendDatastores(spspec)
                ' Only the first recommendation is applied, by its key. Applying it returns the
                ' task that creates the VM.
                If (Not startplaceresult.recommendations Is Nothing) AndAlso startplaceresult.recommendations.Length > 0 Then
                    CreateVMTaskMor = ApplyStorageDrsRecommendation_Task(New String() {startplaceresult.recommendations(0).key})
                Else
                    '//create failed because no storage is available
                    If Not startplaceresult.drsFault Is Nothing Then
                        ' The message is built per VM entry. The entry's faults are joined with ";
                        ' " and placed in a localized template, which includes the VM name when it
                        ' can be read. Entries are then joined with newlines. For example, faults
                        ' "A" and "B" for an unnamed VM format the template with "A; B".
                        Dim errorMessage As String = String.Empty
                        Dim drsErrorMesssage As String = startplaceresult.drsFault.reason

                        For Each faultsByVm As Vim25Api.ClusterDrsFaultsFaultsByVm In startplaceresult.drsFault.faultsByVm

                            Dim vmName As String = Nothing
                            Dim vmErrorMessage As String = Nothing
                            If Not (faultsByVm.vm Is Nothing) Then
                                Dim vmNamePropertySet As Vim25Api.DynamicProperty = GetProperty(faultsByVm.vm, "name")

                                If Not (vmNamePropertySet Is Nothing) AndAlso TypeOf vmNamePropertySet.val Is String Then
                                    vmName = vmNamePropertySet.val
                                End If
                            End If

                            For Each fault As Vim25Api.LocalizedMethodFault In faultsByVm.fault
                                If String.IsNullOrEmpty(vmErrorMessage) Then
                                    vmErrorMessage = fault.localizedMessage
                                Else
                                    vmErrorMessage = vmErrorMessage + "; " + fault.localizedMessage
                                End If
                            Next

                            If String.IsNullOrEmpty(vmName) Then
                                vmErrorMessage = String.Format(EnvironmentSpecificStrings.GetString("ErrorGettingStorageRecommendation"), vmErrorMessage)
                            Else
                                vmErrorMessage = String.Format(EnvironmentSpecificStrings.GetString("ErrorGettingStorageRecommendationForVM"), vmName, vmErrorMessage)
                            End If

                            If String.IsNullOrEmpty(errorMessage) Then
                                errorMessage = vmErrorMessage
                            Else
                                errorMessage = errorMessage + Environment.NewLine + vmErrorMessage
                            End If
                        Next

                        ' This exception is not caught by the handler below, because that handler
                        ' catches only EsxManagedObjectNotFoundException, so it reaches the caller
                        ' unchanged.
                        Throw New EsxStorageRecommendationFailedException(errorMessage)
                    End If
                    ' This is reached only when placement returned neither a recommendation nor a
                    ' DRS fault. The method returns False and CreateTaskIdentifier is left
                    ' untouched.
                    Return False
                End If


            Else
                ' This is the direct path, taken without SDRS or when no pod was found. The server
                ' places the files using the path and backings set above.
                CreateVMTaskMor = CreateVM_Task(vmfoldermor, configspec, resourcepool,
                                                host)
            End If

            ' The identifier is returned only when the task reference has a non-empty value.
            ' Otherwise the method still returns True, with CreateTaskIdentifier left unchanged.
            If Not CreateVMTaskMor Is Nothing AndAlso Not String.IsNullOrEmpty(CreateVMTaskMor.Value) Then
                CreateTaskIdentifier = CreateVMTaskMor.Value
                '//check requirement: monitoring environment create task
                If m_bSendEvents Then
                    ' When events are enabled, the new task id is announced first. The task is
                    ' then monitored so the VM's properties are sent once the create succeeds.
                    MyBase.EventCreateVMTaskIdentifier(CreateProperties.VMName, CreateVMTaskMor.Value)
                    Me.MonitoringTask(New TaskEntry(CreateVMTaskMor.Value, String.Empty, CreateProperties.VMName, TaskSuccessEvent.SendVMPropertiesAfterCreate))
                End If
            End If
        Catch ex As EsxManagedObjectNotFoundException
            ' Each case matches the object type case-insensitively. It replaces the exception only
            ' when the missing object's value equals the identifier the caller supplied for that
            ' role. Every other case falls through to the bare Throw at the end.
            Select Case ex.ManagedObjectType.ToUpper()
                Case "ResourcePool".ToUpper()

                    ' Before reporting a missing resource pool, the code checks whether its
                    ' cluster still resolves, so a vanished cluster is reported in preference to
                    ' its pool. Each lookup failure is swallowed and only leaves the name property
                    ' as Nothing.
                    If CreateProperties.ResourcePool IsNot Nothing AndAlso CreateProperties.ResourcePool.Identifier = ex.ManagedObjectValue Then
                        Dim Message As String = Nothing
                        If CreateProperties.Cluster IsNot Nothing Then
                            '//check if the cluster still exists
                            Dim clusternamepropset As Vim25Api.DynamicProperty = Nothing
                            Dim clustertype As String = Nothing

                            ' This uses the same fallback order as the environment browser query:
                            ' ComputeResource first, then Cluster. In this branch clustertype
                            ' stays Nothing in the rethrown exception.
                            If CreateProperties.Cluster.MyType = VEStructureTypes.Cluster Then
                                Try
                                    clusternamepropset = GetProperty(GetManagedObjectByType(VEStructureTypes.ComputeResource, CreateProperties.Cluster.Identifier), "name")
                                Catch
                                End Try
                                If clusternamepropset Is Nothing Then
                                    Try
                                        clusternamepropset = GetProperty(GetManagedObjectByType(VEStructureTypes.Cluster, CreateProperties.Cluster.Identifier), "name")
                                    Catch
                                    End Try
                                End If
                            Else
                                Try
                                    Dim clustermor As Vim25Api.ManagedObjectReference = GetManagedObject(CreateProperties.Cluster)
                                    clustertype = clustermor.type
                                    clusternamepropset = GetProperty(GetManagedObject(CreateProperties.Cluster), "name")
                                Catch
                                End Try
                            End If

                            ' The cluster is treated as gone when no name could be read. The new
                            ' exception carries the cluster identifier and wraps the original
                            ' resource pool exception.
                            If clusternamepropset Is Nothing Then
                                Message = String.Format(EnvironmentSpecificStrings.GetString("ErrorClusterComputeResourceNotFound"),
                                                        CreateProperties.Cluster.Name)

                                Throw New EsxManagedObjectNotFoundException(clustertype, CreateProperties.Cluster.Identifier,
                                                                            Message, ex)
                            End If
                        End If

                        Message = String.Format(EnvironmentSpecificStrings.GetString("ErrorResourcePoolNotFound"),
                                                CreateProperties.ResourcePool.Name)

                        Throw New EsxManagedObjectNotFoundException(ex.ManagedObjectType, ex.ManagedObjectValue, Message, ex)
                    End If

                Case "ComputeResource".ToUpper(), "ClusterComputeResource".ToUpper()

                    ' A missing compute resource or cluster is reported only when it is the
                    ' cluster the caller chose.
                    If CreateProperties.Cluster IsNot Nothing AndAlso CreateProperties.Cluster.Identifier = ex.ManagedObjectValue Then
                        Dim Message As String = String.Format(EnvironmentSpecificStrings.GetString("ErrorClusterComputeResourceNotFound"),
                                                              CreateProperties.Cluster.Name)

                        Throw New EsxManagedObjectNotFoundException(ex.ManagedObjectType, ex.ManagedObjectValue, Message, ex)
                    End If

                Case "Folder".ToUpper()

                    If CreateProperties.VMFolder IsNot Nothing AndAlso CreateProperties.VMFolder.Identifier = ex.ManagedObjectValue Then
                        Dim Message As String = String.Format(EnvironmentSpecificStrings.GetString("ErrorVmFolderNotFound"),
                                                             CreateProperties.VMFolder.Name)

                        Throw New EsxManagedObjectNotFoundException(ex.ManagedObjectType, ex.ManagedObjectValue, Message, ex)
                    End If

                Case "HostSystem".ToUpper()

                    If CreateProperties.Host IsNot Nothing AndAlso CreateProperties.Host.Identifier = ex.ManagedObjectValue Then
                        Dim Message As String = String.Format(EnvironmentSpecificStrings.GetString("ErrorHostSystemNotFound"),
                                                             CreateProperties.Host.Name)

                        Throw New EsxManagedObjectNotFoundException(ex.ManagedObjectType, ex.ManagedObjectValue, Message, ex)
                    End If

                Case "Datastore".ToUpper(), "StoragePod".ToUpper()

                    ' A single message handles both a missing datastore and a missing storage pod,
                    ' chosen by the exception's type. The comparison here is exact, so any type
                    ' other than "Datastore" gets the storage pod message.
                    If CreateProperties.Datastore IsNot Nothing AndAlso CreateProperties.Datastore.Identifier = ex.ManagedObjectValue Then
                        Dim Message As String = Nothing
                        ' "Datastore" selects the datastore message; anything else reaching this
                        ' case is reported as a storage pod.
                        If ex.ManagedObjectType = "Datastore" Then
                            Message = String.Format(EnvironmentSpecificStrings.GetString("ErrorDatastoreNotFound"),
                                                    CreateProperties.Datastore.Name)
                        Else
                            Message = String.Format(EnvironmentSpecificStrings.GetString("ErrorStoragePodNotFound"),
                                                    CreateProperties.Datastore.Name)
                        End If

                        Throw New EsxManagedObjectNotFoundException(ex.ManagedObjectType, ex.ManagedObjectValue, Message, ex)
                    End If

                Case "Network".ToUpper(), "DistributedVirtualPortgroup".ToUpper()

                    ' The first adapter whose network identifier matches the missing object is
                    ' reported. Its display name is used, falling back to Name when the display
                    ' name is empty.
                    If CreateProperties.Networks IsNot Nothing Then
                        For Each NetworkOptions As NetworkAdapterOptions In CreateProperties.Networks.Values
                            If NetworkOptions.Network IsNot Nothing _
                                AndAlso NetworkOptions.Network.Identifier = ex.ManagedObjectValue Then
                                Dim networkName As String = NetworkOptions.Network.DisplayName
                                If String.IsNullOrEmpty(networkName) Then
                                    networkName = NetworkOptions.Network.Name
                                End If

                                Dim Message As String = Nothing
                                If ex.ManagedObjectType = "Network" Then
                                    Message = String.Format(EnvironmentSpecificStrings.GetString("ErrorNetworkNotFound"),
                                                            networkName)
                                Else
                                    Message = String.Format(EnvironmentSpecificStrings.GetString("ErrorDistributedPortGroupNotFound"),
                                                            networkName)
                                End If

                                Throw New EsxManagedObjectNotFoundException(ex.ManagedObjectType, ex.ManagedObjectValue, Message, ex)
                            End If
                        Next
                    End If

                Case "Datacenter".ToUpper()

                    ' A missing datacenter is reported only when it is the datacenter the caller
                    ' supplied.
                    If CreateProperties.Datacenter IsNot Nothing AndAlso CreateProperties.Datacenter.Identifier = ex.ManagedObjectValue _
                    Then
                        Dim Message As String = String.Format(EnvironmentSpecificStrings.GetString("ErrorDatacenterNotFound"),
                                                             CreateProperties.Datacenter.Name)

                        Throw New EsxManagedObjectNotFoundException(ex.ManagedObjectType, ex.ManagedObjectValue, Message, ex)
                    End If
            End Select

            ' A bare Throw rethrows the original exception with its stack trace kept. It is
            ' reached when no case matched, or when the case's object did not match the caller's
            ' choice.
            Throw
        End Try

        ' True is also returned when the task call produced no reference, in which case
        ' CreateTaskIdentifier is left unchanged.
        Return True
    End Function
End Class
