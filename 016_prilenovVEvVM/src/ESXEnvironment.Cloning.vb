' Builds a vSphere clone specification from a PropertiesToCommit request and starts a clone of a
' virtual machine or template. The target storage is resolved first, into a plain datastore, a
' storage pod with Storage DRS enabled, or both. The device list of the source VM then drives the
' per-disk locators and the replacement of network cards. Optional annotation and Windows sysprep
' customization are added to the same spec. The clone is started either directly through
' CloneVM_Task or, for Storage DRS pods, by applying the first placement recommendation. The task
' identifier goes back through a ByRef argument, and not-found errors are rethrown with localized
' messages naming the item the caller passed in.
Imports System.Web.Services.Protocols
Imports Microsoft.Win32
Imports System.Net
Imports vim2010 = Vim25Api
Imports prileno.vVE.Events
Imports prileno.vVE.WebAccess
Imports prileno.vVE.GuestCustomization

Partial Public Class ESXEnvironment
	Inherits VEConnector

#Region "Private VM Methods"
	''' <summary>
	''' Returns a CloneCreateResults code and writes the task value into CloneTaskIdentifier only
	''' when a task with a non-empty value was obtained. Storage recommendation faults and
	''' recognised not-found errors surface as exceptions, not as result codes. AsTemplate is copied
	''' straight into cloneSpec.template.
	''' </summary>
	Private Function CloneVMExtended(ByVal Sources As PropertiesToCommit, ByRef CloneTaskIdentifier As String, ByVal AsTemplate As Boolean) As CloneCreateResults
		' Connects lazily when no service is held yet. A failed connect ends the call with
		' ErrorOccurred before any validation runs.
		If m_service Is Nothing Then If Not ConnectEnvironment() Then Return CloneCreateResults.ErrorOccurred
		Try
#Region " == Validations == "
			' These checks run in a fixed order, and the first missing item decides the result
			' code. Only the source VM is checked for Nothing; the datastore, folder and pool are
			' checked by identifier only.
			If Sources.VirtualMachineItem Is Nothing OrElse String.IsNullOrEmpty(Sources.VirtualMachineItem.Identifier) Then Return CloneCreateResults.SourceVMMissing ' Source
			If String.IsNullOrEmpty(Sources.Datastore.Identifier) Then Return CloneCreateResults.DatastoreMissing
			If String.IsNullOrEmpty(Sources.VMFolder.Identifier) Then Return CloneCreateResults.ParentFolderMissing
			If String.IsNullOrEmpty(Sources.ResourcePool.Identifier) Then Return CloneCreateResults.ResourcePoolMissing
#End Region
			' DatastoreOrStoragePodIsStoragePod becomes True only when the pod's Storage DRS
			' config reports enabled. DatastoreMor stays Nothing when placement is left entirely
			' to Storage DRS.
			Dim DatastoreOrStoragePodIsStoragePod As Boolean = False
			Dim StoragePodMor As vim2010.ManagedObjectReference = Nothing
			Dim StoragePodName As String = String.Empty
			Dim DatastoreMor As vim2010.ManagedObjectReference = Nothing
			Dim DatastoreName As String = String.Empty

			' A datastore cluster was chosen. Its name, children and DRS config are read in one
			' property call, and the server-side name replaces the caller's name.
			If Sources.Datastore.MyType = VEStructureTypes.DatastoreCluster Then
				StoragePodMor = GetManagedObject(Sources.Datastore)
				StoragePodName = Sources.Datastore.Name
				Dim podChildEntities As vim2010.ManagedObjectReference() = Nothing
				Dim podProperties As vim2010.DynamicProperty() = Me.GetProperties(StoragePodMor, New String() {"name", "childEntity", "podStorageDrsEntry.storageDrsConfig.podConfig"})
				If Not podProperties Is Nothing Then
					For Each p As vim2010.DynamicProperty In podProperties
						Select Case p.name
							Case "name" : StoragePodName = DirectCast(p.val, String)
							Case "childEntity" : podChildEntities = p.val
							Case "podStorageDrsEntry.storageDrsConfig.podConfig" : DatastoreOrStoragePodIsStoragePod = DirectCast(p.val, vim2010.StorageDrsPodConfigInfo).enabled
						End Select
					Next p
				End If
				' With Storage DRS off, the pod is treated as plain storage by using its first
				' child. For example, children {ds-1, ds-2} place every disk on ds-1. A pod with
				' no children leaves DatastoreMor Nothing, and the clone then goes out without an
				' explicit datastore.
				If Not DatastoreOrStoragePodIsStoragePod AndAlso Not podChildEntities Is Nothing AndAlso podChildEntities.Length > 0 Then
					DatastoreMor = podChildEntities(0)
					DatastoreName = DirectCast(GetProperty(DatastoreMor, "name").val, String)
				End If
			Else
				' A plain datastore was chosen. Its parent is read so that a datastore inside a
				' DRS-enabled pod still goes through the Storage DRS path, with both DatastoreMor
				' and StoragePodMor set.
				DatastoreMor = GetManagedObject(Sources.Datastore)
				DatastoreName = Sources.Datastore.Name
				Dim parent As vim2010.ManagedObjectReference = Nothing
				Dim datastoreProperties As vim2010.DynamicProperty() = Me.GetProperties(DatastoreMor, New String() {"name", "parent"})
				If Not datastoreProperties Is Nothing Then
					For Each p As vim2010.DynamicProperty In datastoreProperties
						Select Case p.name
							Case "name" : DatastoreName = DirectCast(p.val, String)
							Case "parent" : parent = p.val
						End Select
					Next p
					If parent.type.ToUpper = "StoragePod".ToUpper Then
						StoragePodMor = parent
						Dim podProperties As vim2010.DynamicProperty() = Me.GetProperties(StoragePodMor, New String() {"name", "podStorageDrsEntry.storageDrsConfig.podConfig"})
						If Not podProperties Is Nothing Then
							For Each p As vim2010.DynamicProperty In podProperties
								Select Case p.name
									Case "name" : StoragePodName = DirectCast(p.val, String)
									Case "podStorageDrsEntry.storageDrsConfig.podConfig" : DatastoreOrStoragePodIsStoragePod = DirectCast(p.val, vim2010.StorageDrsPodConfigInfo).enabled
								End Select
							Next p
						End If
					End If
				End If
			End If
			' The folder, pool and source VM references are built straight from the caller's
			' identifiers, with no lookup.
			Dim folder As New vim2010.ManagedObjectReference
			folder.type = "Folder"
			folder.Value = Sources.VMFolder.Identifier
			Dim cloneSpec As New vim2010.VirtualMachineCloneSpec
			cloneSpec.location = New vim2010.VirtualMachineRelocateSpec
			Dim pool As New vim2010.ManagedObjectReference
			pool.type = "ResourcePool"
			pool.Value = Sources.ResourcePool.Identifier
			cloneSpec.location.pool = pool
			cloneSpec.powerOn = Sources.PowerOn
			cloneSpec.template = AsTemplate
			Dim vmsource As New vim2010.ManagedObjectReference
			vmsource.type = "VirtualMachine"
			vmsource.Value = Sources.VirtualMachineItem.Identifier
			' A negative HardDiskFormat leaves the transform unspecified. Values outside the three
			' handled formats also set no transform.
			If Sources.HardDiskFormat >= 0 Then
				Select Case Sources.HardDiskFormat
					' thick and eagerZeroedThick both give a flat transform. Only the per-disk backing
					' below sets eagerlyScrub and tells them apart.
					Case VEVirtualDiskFormat.thick, VEVirtualDiskFormat.eagerZeroedThick
						cloneSpec.location.transform = vim2010.VirtualMachineRelocateTransformation.flat
						cloneSpec.location.transformSpecified = True
					Case VEVirtualDiskFormat.thin
						cloneSpec.location.transform = vim2010.VirtualMachineRelocateTransformation.sparse
						cloneSpec.location.transformSpecified = True
				End Select
			End If
			Dim sourceVirtualDevices As vim2010.VirtualDevice() = Nothing
			' The source device list is fetched only when something below needs it: Storage DRS
			' disk locators, per-datastore disk locators, or replacement of network cards. The
			' last part of the condition is the exact negation of the network test further down.
			If DatastoreOrStoragePodIsStoragePod OrElse Not DatastoreMor Is Nothing OrElse Not (Sources.UseSameNetworksAsSource OrElse Sources.Networks Is Nothing OrElse Sources.Networks.Count <= 0) Then
				Dim prop As vim2010.DynamicProperty = GetProperty(vmsource, "config.hardware.device")
				If Not prop Is Nothing Then If TypeOf prop.val Is vim2010.VirtualDevice() Then sourceVirtualDevices = prop.val
			End If
			' Every VirtualDisk of the source gets a locator keyed by its device key on the chosen
			' datastore. A file name of only "[name]" names the datastore without a path.
			If Not DatastoreMor Is Nothing Then
				cloneSpec.location.datastore = DatastoreMor
				If Not sourceVirtualDevices Is Nothing AndAlso sourceVirtualDevices.Length > 0 Then
					Dim hardDiskLocatorList As New List(Of vim2010.VirtualMachineRelocateSpecDiskLocator)
					For Each d As vim2010.VirtualDevice In sourceVirtualDevices
						If TypeOf d Is vim2010.VirtualDisk Then
							Dim hardDiskLocator As New vim2010.VirtualMachineRelocateSpecDiskLocator
							hardDiskLocator.diskId = d.key
							hardDiskLocator.datastore = DatastoreMor
							Dim Backing As New vim2010.VirtualDiskFlatVer2BackingInfo
							Backing.diskMode = "persistent"
							Backing.fileName = "[" & DatastoreName & "]"
							' The backing is attached only for a non-negative format. A
							' non-negative value that matches none of the cases still attaches a
							' backing that carries only disk mode and file name.
							If Sources.HardDiskFormat >= 0 Then
								Select Case Sources.HardDiskFormat
									Case VEVirtualDiskFormat.thick
										Backing.thinProvisioned = False
										Backing.thinProvisionedSpecified = True
										Backing.eagerlyScrub = False
										Backing.eagerlyScrubSpecified = True
									Case VEVirtualDiskFormat.thin
										Backing.thinProvisioned = True
										Backing.thinProvisionedSpecified = True
									Case VEVirtualDiskFormat.eagerZeroedThick
										Backing.thinProvisioned = False
										Backing.thinProvisionedSpecified = True
										Backing.eagerlyScrub = True
										Backing.eagerlyScrubSpecified = True
								End Select
								hardDiskLocator.diskBackingInfo = Backing
							End If
							hardDiskLocatorList.Add(hardDiskLocator)
						End If
					Next d
					' Disk locators are set only when at least one disk was found, so a source
					' without disks keeps the spec's disk list empty.
					If hardDiskLocatorList.Count > 0 Then cloneSpec.location.disk = hardDiskLocatorList.ToArray
				End If
			End If
#Region " -- configuring networks -- "
			' Custom networks replace every existing card rather than editing it. Each source
			' device of a listed Ethernet card type gets a remove entry, and each entry of
			' Sources.Networks gets a new card.
			If Not Sources.UseSameNetworksAsSource AndAlso Not Sources.Networks Is Nothing AndAlso Sources.Networks.Count > 0 Then
				Dim deviceCon As Integer = 0
				Dim keepDevices As New List(Of vim2010.VirtualDeviceConfigSpec)
				If Not sourceVirtualDevices Is Nothing AndAlso sourceVirtualDevices.Length > 0 Then
					For Each d As vim2010.VirtualDevice In sourceVirtualDevices
						If TypeOf d Is vim2010.VirtualE1000 OrElse TypeOf d Is vim2010.VirtualE1000e OrElse TypeOf d Is vim2010.VirtualPCNet32 OrElse TypeOf d Is vim2010.VirtualVmxnet OrElse TypeOf d Is vim2010.VirtualVmxnet2 OrElse TypeOf d Is vim2010.VirtualEthernetCard OrElse TypeOf d Is vim2010.VirtualVmxnet3 Then
							Dim deviceSpec As New vim2010.VirtualDeviceConfigSpec
							With deviceSpec
								.device = d
								.operation = vim2010.VirtualDeviceConfigSpecOperation.remove
								.operationSpecified = True
							End With
							keepDevices.Add(deviceSpec)
						End If
					Next d
				End If
				' The new cards get sequential keys from deviceCon, starting at 0. With two
				' network entries, the added cards are keyed 0 and 1, so each stays distinct
				' within the device change list.
				For Each nw As NetworkAdapterOptions In Sources.Networks.Values
					Dim deviceSpec As New vim2010.VirtualDeviceConfigSpec
					Dim [Interface] As vim2010.VirtualEthernetCard
					Select Case nw.AdapterType
						Case NetworkControllerTypes.vmxnet3
							[Interface] = New vim2010.VirtualVmxnet3
						Case NetworkControllerTypes.vmxnet2
							[Interface] = New vim2010.VirtualVmxnet2
						Case NetworkControllerTypes.vmxnet
							[Interface] = New vim2010.VirtualVmxnet
						Case NetworkControllerTypes.e1000
							[Interface] = New vim2010.VirtualE1000
						Case NetworkControllerTypes.e1000e
							[Interface] = New vim2010.VirtualE1000e
						' Adapter types other than the five listed fall back to a PCNet32 card.
						Case Else
							[Interface] = New vim2010.VirtualPCNet32
					End Select
					With deviceSpec
						.device = [Interface]
						.device.key = deviceCon
						.operation = vim2010.VirtualDeviceConfigSpecOperation.add
						.operationSpecified = True
					End With
					' A distributed portgroup backing needs the owning switch's UUID, read in two
					' steps: first the portgroup's switch reference, then that switch's uuid. If
					' the switch property is not returned, the card is added without a backing.
					If nw.Network.MyType = VEStructureTypes.DistributedVirtualPortgroup Then
						Dim lDvPortGroup As New vim2010.ManagedObjectReference
						lDvPortGroup.type = "DistributedVirtualPortgroup"
						lDvPortGroup.Value = nw.Network.Identifier
						Dim DistributedVirtualSwitchProperty As vim2010.DynamicProperty = Nothing
						DistributedVirtualSwitchProperty = GetProperty(lDvPortGroup, "config.distributedVirtualSwitch")
						If Not DistributedVirtualSwitchProperty Is Nothing Then
							Dim mr As vim2010.ManagedObjectReference = CType(DistributedVirtualSwitchProperty.val, vim2010.ManagedObjectReference)
							Dim DistributedVirtualSwitchValueProperty As vim2010.DynamicProperty = GetProperty(mr, "uuid")
							Dim netBacking As New vim2010.VirtualEthernetCardDistributedVirtualPortBackingInfo
							netBacking.port = New vim2010.DistributedVirtualSwitchPortConnection()
							netBacking.port.portgroupKey = nw.Network.Identifier
							netBacking.port.switchUuid = DistributedVirtualSwitchValueProperty.val.ToString
							[Interface].backing = netBacking
						End If
					Else
						' A standard network backing uses the network's reference and the caller's
						' display name as the device name.
						Dim netBacking As New vim2010.VirtualEthernetCardNetworkBackingInfo
						Dim mr As vim2010.ManagedObjectReference = GetManagedObject(nw.Network)
						Dim ValueProperty As vim2010.DynamicProperty = GetProperty(mr, "name")
						netBacking.network = mr
						netBacking.deviceName = nw.Network.DisplayName
						[Interface].backing = netBacking
					End If
					Dim info As New vim2010.VirtualDeviceConnectInfo
					info.startConnected = nw.ConnectAtPowerOn
					[Interface].connectable = info
					' A manual MAC is used only when it is both requested and non-empty. Otherwise
					' the address type is Assigned.
					If nw.UseMACAddress AndAlso Not String.IsNullOrEmpty(nw.MACAddress) Then
						[Interface].addressType = "Manual"
						[Interface].macAddress = nw.MACAddress
					Else
						[Interface].addressType = "Assigned"
					End If
					[Interface].wakeOnLanEnabled = nw.WakeOnLanEnabled
					[Interface].wakeOnLanEnabledSpecified = True
					deviceCon += 1
					keepDevices.Add(deviceSpec)
				Next nw
				' add the network device(s) 
				If cloneSpec.config Is Nothing Then cloneSpec.config = New vim2010.VirtualMachineConfigSpec
				' Any existing device change list is overwritten. The array holds all removes
				' first, then all adds, in the order they were collected.
				cloneSpec.config.deviceChange = keepDevices.ToArray
			End If
#End Region
#Region " == Custom Description == "
			' The annotation shares the config spec created for networks, if one was created, so
			' neither setting overwrites the other.
			If Not String.IsNullOrEmpty(Sources.VMDescription) Then
				If cloneSpec.config Is Nothing Then cloneSpec.config = New vim2010.VirtualMachineConfigSpec
				cloneSpec.config.annotation = Sources.VMDescription
			End If
#End Region
#Region "Customization"
			' Sysprep customization is built only for the Windows family, when it is requested and
			' properties are supplied. Other families get no customization from this method.
			If Sources.GuestCustomizationCustomizeGuestOS AndAlso Not Sources.GuestCustomizationProperties Is Nothing AndAlso Sources.GuestCustomizationOsFamily = prileno.vVE.GuestCustomization.GuestOsFamily.Windows Then
				' The adapter count comes from Sources.Networks whenever it has entries, even when
				' UseSameNetworksAsSource is set. Only an empty list makes the method look up the
				' source VM and count its adapters.
				Dim NetworkAdaptersCount As Integer = 0
				If Not Sources.Networks Is Nothing AndAlso Sources.Networks.Count > 0 Then
					NetworkAdaptersCount = Sources.Networks.Count
				ElseIf Not Sources.VirtualMachineItem Is Nothing AndAlso Not Sources.VirtualMachineItem.Identifier Is Nothing Then
					Dim vm As VirtualMachine = GetVirtualMachineOrTemplate(Sources.VirtualMachineItem.Identifier, True)
					If Not vm Is Nothing AndAlso Not vm.NetworkAdapter Is Nothing Then NetworkAdaptersCount = vm.NetworkAdapter.Count
				End If
				With Sources.GuestCustomizationProperties
					Dim customSpec As New vim2010.CustomizationSpec
					customSpec.globalIPSettings = New vim2010.CustomizationGlobalIPSettings
					If NetworkAdaptersCount > 0 Then ' macAddressCount
						' There is one adapter mapping per adapter, and the index matches
						' NetworkAdapterIpSettings. The same DNS list goes on every adapter.
						Dim customNicSettingMap(NetworkAdaptersCount - 1) As vim2010.CustomizationAdapterMapping
						For iAdapter As Integer = 0 To NetworkAdaptersCount - 1
							Dim ipSet As New vim2010.CustomizationIPSettings
							Dim cam As New vim2010.CustomizationAdapterMapping
							cam.adapter = ipSet
							If .ObtainDNSServerAddress = GuestCustomization.ObtainDNSServerAddress.StaticalFromTemplate AndAlso Not String.IsNullOrEmpty(.PreferredDNSServerAddress) Then
								Dim dnsServerIPs As String()
								If Not String.IsNullOrEmpty(.AlternateDNSServerAddress) Then
									dnsServerIPs = New String() {.PreferredDNSServerAddress, .AlternateDNSServerAddress}
								Else
									dnsServerIPs = New String() {.PreferredDNSServerAddress}
								End If
								ipSet.dnsServerList = dnsServerIPs
							End If
							' A static address is used only when a settings entry exists for this
							' index; otherwise the adapter uses DHCP. For example, three adapters
							' with two settings entries give static IPs on adapters 0 and 1 and
							' DHCP on adapter 2.
							If .ObtainIPAddress = GuestCustomization.ObtainIPAddress.StaticalFromGeneralTab AndAlso Not .NetworkAdapterIpSettings Is Nothing AndAlso .NetworkAdapterIpSettings.Length > iAdapter Then
								Dim fixedIP As New vim2010.CustomizationFixedIp()
								fixedIP.ipAddress = .NetworkAdapterIpSettings(iAdapter).IPv4Address
								cam.adapter.ip = fixedIP
								cam.adapter.subnetMask = .NetworkAdapterIpSettings(iAdapter).IPv4SubnetMask
								cam.adapter.gateway = .NetworkAdapterIpSettings(iAdapter).IPv4Gateways

								' IPv6 is added only for adapters with an IPv6 address. Its subnet
								' mask is a prefix length converted from the string setting with
								' Convert.ToInt32.
								If Not String.IsNullOrEmpty(.NetworkAdapterIpSettings(iAdapter).IPv6Address) Then
									cam.adapter.ipV6Spec = New vim2010.CustomizationIPSettingsIpV6AddressSpec
									Dim Ipv6FixedIp As New vim2010.CustomizationFixedIpV6
									Ipv6FixedIp.ipAddress = .NetworkAdapterIpSettings(iAdapter).IPv6Address
									Ipv6FixedIp.subnetMask = Convert.ToInt32(.NetworkAdapterIpSettings(iAdapter).IPv6SubnetMask)
									cam.adapter.ipV6Spec.ip = New vim2010.CustomizationIpV6Generator() {Ipv6FixedIp}
									cam.adapter.ipV6Spec.gateway = .NetworkAdapterIpSettings(iAdapter).IPv6Gateways
								End If
							Else
								Dim DhcpAddressGenerator As New vim2010.CustomizationDhcpIpGenerator
								cam.adapter.ip = DhcpAddressGenerator
							End If
							customNicSettingMap(iAdapter) = cam
						Next iAdapter
						customSpec.nicSettingMap = customNicSettingMap
					End If
					Dim customIdentitySpec As New vim2010.CustomizationSysprep
					' The run-once commands are copied element by element into a new array, and
					' the GUI run-once section is left unset when there are none.
					If Not .RunOnceCommands Is Nothing AndAlso .RunOnceCommands.Length > 0 Then
						Dim RunOnceCommand As New vim2010.CustomizationGuiRunOnce
						Dim RunOnceCommands(.RunOnceCommands.Length - 1) As String
						For i As Integer = 0 To .RunOnceCommands.Length - 1
							RunOnceCommands(i) = .RunOnceCommands(i)
						Next i
						RunOnceCommand.commandList = RunOnceCommands
						customIdentitySpec.guiRunOnce = RunOnceCommand
					End If
					Dim customGuiUnattended As New vim2010.CustomizationGuiUnattended
					customGuiUnattended.autoLogon = .AutoLogon
					customGuiUnattended.autoLogonCount = .AutoLogonNumber
					' An empty admin password sends no password object. A non-empty one is sent
					' with plainText set to True.
					If String.IsNullOrEmpty(.AdminPassword) Then
						customGuiUnattended.password = Nothing
					Else
						Dim AdminPassword As New vim2010.CustomizationPassword
						AdminPassword.plainText = True
						AdminPassword.value = .AdminPassword
						customGuiUnattended.password = AdminPassword
					End If
					' The time zone is sent as the index held by the TimeZone setting.
					customGuiUnattended.timeZone = .TimeZone.Index
					customIdentitySpec.guiUnattended = customGuiUnattended
					Dim identification As New vim2010.CustomizationIdentification
					' A domain takes precedence over a workgroup. When both are empty, the
					' identification is attached with none of its fields set.
					If String.IsNullOrEmpty(.DomainToJoin) Then
						If Not String.IsNullOrEmpty(.WorkgroupToJoin) Then
							identification.joinWorkgroup = .WorkgroupToJoin
							identification.joinDomain = Nothing
							identification.domainAdmin = Nothing
							identification.domainAdminPassword = Nothing
						End If
					Else
						identification.joinWorkgroup = Nothing
						identification.joinDomain = .DomainToJoin
						identification.domainAdmin = .DomainAdminName
						If String.IsNullOrEmpty(.DomainAdminPassword) Then
							identification.domainAdminPassword = Nothing
						Else
							Dim DomainAdminPassword As New vim2010.CustomizationPassword
							DomainAdminPassword.plainText = True
							DomainAdminPassword.value = .DomainAdminPassword
							identification.domainAdminPassword = DomainAdminPassword
						End If
					End If
					customIdentitySpec.identification = identification
					' Per-server mode sends no user count. Per-seat mode also sends
					' MaximumUserConnections and marks it as specified.
					If .IncludeServerLicenseMode Then
						Dim LicenseFilePrintData As New vim2010.CustomizationLicenseFilePrintData
						If .ServerLicenseMode = GuestServerLicenseMode.PerServer Then
							LicenseFilePrintData.autoMode = vim2010.CustomizationLicenseDataMode.perServer
						Else
							LicenseFilePrintData.autoMode = vim2010.CustomizationLicenseDataMode.perSeat
							LicenseFilePrintData.autoUsers = .MaximumUserConnections
							LicenseFilePrintData.autoUsersSpecified = True
						End If
						customIdentitySpec.licenseFilePrintData = LicenseFilePrintData
					End If
					Dim userSetting As New vim2010.CustomizationUserData
					' UseComputerName sends a fixed name. Any other naming mode asks for the
					' virtual machine's name to be used as the computer name.
					If .ComputerNamingMode = GuestCustomization.ComputerNamingMode.UseComputerName Then
						Dim computerName As New vim2010.CustomizationFixedName
						computerName.name = .ComputerName
						userSetting.computerName = computerName
					Else
						userSetting.computerName = New vim2010.CustomizationVirtualMachineName
					End If
					userSetting.fullName = .RegisteredOwnerName
					userSetting.orgName = .RegisteredOwnerOrganization
					userSetting.productId = .ProductKey
					customIdentitySpec.userData = userSetting
					Dim winOptions As New vim2010.CustomizationWinOptions
					winOptions.changeSID = .GenerateNewComputerSid
					customSpec.identity = customIdentitySpec
					customSpec.options = winOptions
					cloneSpec.customization = customSpec
				End With
			End If
#End Region
			Dim cloneTask As vim2010.ManagedObjectReference = Nothing
			' This is the Storage DRS path. The clone spec is wrapped in a placement request, and
			' the clone runs by applying a recommendation, not through CloneVM_Task.
			If DatastoreOrStoragePodIsStoragePod AndAlso Not StoragePodMor Is Nothing Then
				Dim storagePodSelectionSpec As New vim2010.StorageDrsPodSelectionSpec
				storagePodSelectionSpec.storagePod = StoragePodMor
				Dim hardDiskLocatorList As New List(Of vim2010.PodDiskLocator)
				Dim hardDiskLocatorListSrm As New List(Of vim2010.VirtualMachineRelocateSpecDiskLocator)
				If Not sourceVirtualDevices Is Nothing AndAlso sourceVirtualDevices.Length > 0 Then
					For Each d As vim2010.VirtualDevice In sourceVirtualDevices
						If TypeOf d Is vim2010.VirtualDisk Then
							Dim hardDiskLocator As New vim2010.PodDiskLocator
							hardDiskLocator.diskId = d.key
							' Pod disk locators carry a pod-level backing only when no concrete
							' datastore was resolved. For a datastore inside a DRS pod, they carry
							' only the disk id, because the clone spec already holds the datastore
							' locators.
							If DatastoreMor Is Nothing Then
								Dim Backing As New vim2010.VirtualDiskFlatVer2BackingInfo
								Backing.diskMode = "persistent"
								Backing.fileName = "[" & StoragePodName & "]"
								If Sources.HardDiskFormat >= 0 Then
									Select Case Sources.HardDiskFormat
										Case VEVirtualDiskFormat.thick
											Backing.thinProvisioned = False
											Backing.thinProvisionedSpecified = True
											Backing.eagerlyScrub = False
											Backing.eagerlyScrubSpecified = True
										Case VEVirtualDiskFormat.thin
											Backing.thinProvisioned = True
											Backing.thinProvisionedSpecified = True
										Case VEVirtualDiskFormat.eagerZeroedThick
											Backing.thinProvisioned = False
											Backing.thinProvisionedSpecified = True
											Backing.eagerlyScrub = True
											Backing.eagerlyScrubSpecified = True
									End Select
									hardDiskLocator.diskBackingInfo = Backing
								End If
							End If
							hardDiskLocatorList.Add(hardDiskLocator)
						End If
					Next d
				End If
				' The initial VM placement config is sent only when at least one disk locator
				' exists.
				If hardDiskLocatorList.Count > 0 Then
					Dim vmConfig As New vim2010.VmPodConfigForPlacement
					vmConfig.storagePod = StoragePodMor
					vmConfig.disk = hardDiskLocatorList.ToArray
					storagePodSelectionSpec.initialVmConfig = New vim2010.VmPodConfigForPlacement() {vmConfig}
				End If
				Dim storagePlacementSpec2 As New vim2010.StoragePlacementSpec
				storagePlacementSpec2.podSelectionSpec = storagePodSelectionSpec
				storagePlacementSpec2.type = "clone"
				storagePlacementSpec2.vm = vmsource
				storagePlacementSpec2.folder = folder
				storagePlacementSpec2.cloneName = Sources.VMName
				storagePlacementSpec2.cloneSpec = cloneSpec
				' Only the first recommendation is applied, and the task it returns is handled
				' exactly like a direct clone task.
				Dim storagePlacementResult2 As vim2010.StoragePlacementResult = RecommendDatastores(storagePlacementSpec2)
				If Not storagePlacementResult2.recommendations Is Nothing AndAlso storagePlacementResult2.recommendations.Length > 0 Then
					cloneTask = ApplyStorageDrsRecommendation_Task(New String() {storagePlacementResult2.recommendations(0).key})
				ElseIf Not storagePlacementResult2.drsFault Is Nothing Then
					Dim sFullError As String = String.Empty
					Dim tmpDescription As String = storagePlacementResult2.drsFault.reason
					For Each drsFbyVm As vim2010.ClusterDrsFaultsFaultsByVm In storagePlacementResult2.drsFault.faultsByVm
						Dim VmName As String = Nothing
						Dim faultMessage As String = Nothing
						If Not drsFbyVm.vm Is Nothing Then
							Dim lProp As vim2010.DynamicProperty = GetProperty(drsFbyVm.vm, "name")
							If Not lProp Is Nothing AndAlso TypeOf lProp.val Is String Then
								VmName = CStr(lProp.val)
							End If
						End If
						Dim lItem As vim2010.LocalizedMethodFault
						For Each lItem In drsFbyVm.fault
							If String.IsNullOrEmpty(faultMessage) Then
								faultMessage = lItem.localizedMessage
							Else
								faultMessage = faultMessage & "; " & lItem.localizedMessage
							End If
						Next
						If String.IsNullOrEmpty(VmName) Then
							faultMessage = String.Format(EnvironmentSpecificStrings.GetString("ErrorGettingStorageRecommendation"), faultMessage)
						Else
							faultMessage = String.Format(EnvironmentSpecificStrings.GetString("ErrorGettingStorageRecommendationForVM"), VmName, faultMessage)
						End If
						If String.IsNullOrEmpty(sFullError) Then
							sFullError = faultMessage
						Else
							sFullError = sFullError & Environment.NewLine & faultMessage
						End If
					Next
					Throw New EsxStorageRecommendationFailedException(sFullError)
				Else
					' When there is neither a recommendation nor a DRS fault, the method returns
					' ErrorOccurred without starting a task.
					Return CloneCreateResults.ErrorOccurred
				End If
			Else
				cloneTask = CloneVM_Task(vmsource, folder, Sources.VMName, cloneSpec)
			End If
			' Complete is returned even when no task value came back; CloneTaskIdentifier is then
			' left as the caller passed it.
			If Not cloneTask Is Nothing AndAlso Not String.IsNullOrEmpty(cloneTask.Value) Then
				CloneTaskIdentifier = cloneTask.Value
				' Event sending raises the task identifier first and then registers the task for
				' monitoring, with a follow-up that sends the VM properties once the clone
				' succeeds.
				If m_bSendEvents Then
					EventCloneVMTaskIdentifier(cloneTask.Value)
					MonitoringTask(New TaskEntry(cloneTask.Value, String.Empty, Sources.VMName, TaskSuccessEvent.SendVMPropertiesAfterClone))
				End If
			End If
			Return CloneCreateResults.Complete
		Catch ex As EsxManagedObjectNotFoundException
			Select Case ex.ManagedObjectType.ToUpper
				Case "ResourcePool".ToUpper
					' A missing pool may stem from a missing cluster, so the cluster's name is
					' probed first and any failure of that probe is swallowed. For the Cluster
					' type, the probe tries the ComputeResource lookup and then the Cluster
					' lookup. If no name is read, a cluster-not-found error is thrown instead; in
					' the Cluster branch its type is Nothing.
					If Not Sources.ResourcePool Is Nothing AndAlso Sources.ResourcePool.Identifier = ex.ManagedObjectValue Then
						Dim ec As String = Nothing
						If Not Sources.Cluster Is Nothing Then
							Dim pr As vim2010.DynamicProperty = Nothing
							Dim ItemType As String = Nothing
							If Sources.Cluster.MyType = VEStructureTypes.Cluster Then
								Try
									pr = GetProperty(GetManagedObjectByType(VEStructureTypes.ComputeResource, Sources.Cluster.Identifier), "name")
								Catch
								End Try
								If pr Is Nothing Then
									Try
										pr = GetProperty(GetManagedObjectByType(VEStructureTypes.Cluster, Sources.Cluster.Identifier), "name")
									Catch
									End Try
								End If
							Else
								Try
									Dim vm As vim2010.ManagedObjectReference = GetManagedObject(Sources.Cluster)
									ItemType = vm.type
									pr = GetProperty(GetManagedObject(Sources.Cluster), "name")
								Catch
								End Try
							End If
							If pr Is Nothing Then
								ec = String.Format(EnvironmentSpecificStrings.GetString("ErrorClusterComputeResourceNotFound"), Sources.Cluster.Name)
								Throw New EsxManagedObjectNotFoundException(ItemType, Sources.Cluster.Identifier, ec, ex)
							End If
						End If
						' The cluster's name was read, or no cluster was given, so the pool itself
						' is reported as missing.
						ec = String.Format(EnvironmentSpecificStrings.GetString("ErrorResourcePoolNotFound"), Sources.ResourcePool.Name)
						Throw New EsxManagedObjectNotFoundException(ex.ManagedObjectType, ex.ManagedObjectValue, ec, ex)
					End If
				Case "ComputeResource".ToUpper, "ClusterComputeResource".ToUpper
					If Not Sources.Cluster Is Nothing AndAlso Sources.Cluster.Identifier = ex.ManagedObjectValue Then
						Dim ec As String = String.Format(EnvironmentSpecificStrings.GetString("ErrorClusterComputeResourceNotFound"), Sources.Cluster.Name)
						Throw New EsxManagedObjectNotFoundException(ex.ManagedObjectType, ex.ManagedObjectValue, ec, ex)
					End If
				Case "Folder".ToUpper
					If Not Sources.VMFolder Is Nothing AndAlso Sources.VMFolder.Identifier = ex.ManagedObjectValue Then
						Dim ec As String = String.Format(EnvironmentSpecificStrings.GetString("ErrorVmFolderNotFound"), Sources.VMFolder.Name)
						Throw New EsxManagedObjectNotFoundException(ex.ManagedObjectType, ex.ManagedObjectValue, ec, ex)
					End If
				Case "VirtualMachine".ToUpper
					If Not Sources.VirtualMachineItem Is Nothing AndAlso Sources.VirtualMachineItem.Identifier = ex.ManagedObjectValue Then
						Dim ec As String = String.Format(EnvironmentSpecificStrings.GetString("ErrorSourceVmNotFound"), Sources.VirtualMachineItem.Name)
						Throw New EsxManagedObjectNotFoundException(ex.ManagedObjectType, ex.ManagedObjectValue, ec, ex)
					End If
				Case "HostSystem".ToUpper
					If Not Sources.Host Is Nothing AndAlso Sources.Host.Identifier = ex.ManagedObjectValue Then
						Dim ec As String = String.Format(EnvironmentSpecificStrings.GetString("ErrorHostSystemNotFound"), Sources.Host.Name)
						Throw New EsxManagedObjectNotFoundException(ex.ManagedObjectType, ex.ManagedObjectValue, ec, ex)
					End If
				Case "Datastore".ToUpper, "StoragePod".ToUpper
					If Not Sources.Datastore Is Nothing AndAlso Sources.Datastore.Identifier = ex.ManagedObjectValue Then
						Dim ec As String = Nothing
						' This exact, case-sensitive test picks the datastore message. Any other
						' type name reaching this case gets the storage-pod message.
						If ex.ManagedObjectType = "Datastore" Then
							ec = String.Format(EnvironmentSpecificStrings.GetString("ErrorDatastoreNotFound"), Sources.Datastore.Name)
						Else
							ec = String.Format(EnvironmentSpecificStrings.GetString("ErrorStoragePodNotFound"), Sources.Datastore.Name)
						End If
						Throw New EsxManagedObjectNotFoundException(ex.ManagedObjectType, ex.ManagedObjectValue, ec, ex)
					End If
				Case "Network".ToUpper, "DistributedVirtualPortgroup".ToUpper 'ftypeNetwork, ftypeDistributedVirtualPortGroup
					If Not Sources.Networks Is Nothing Then
						' The first network entry whose identifier matches is reported, using its
						' display name or, when that is empty, its name.
						For Each x As NetworkAdapterOptions In Sources.Networks.Values
							If Not x.Network Is Nothing AndAlso x.Network.Identifier = ex.ManagedObjectValue Then
								Dim tmp As String = x.Network.DisplayName
								If String.IsNullOrEmpty(tmp) Then tmp = x.Network.Name
								Dim ec As String = Nothing
								If ex.ManagedObjectType = "Network" Then
									ec = String.Format(EnvironmentSpecificStrings.GetString("ErrorNetworkNotFound"), tmp)
								Else
									ec = String.Format(EnvironmentSpecificStrings.GetString("ErrorDistributedPortGroupNotFound"), tmp)
								End If
								Throw New EsxManagedObjectNotFoundException(ex.ManagedObjectType, ex.ManagedObjectValue, ec, ex)
							End If
						Next
					End If

				Case "Datacenter".ToUpper
					If Not Sources.Datacenter Is Nothing AndAlso Sources.Datacenter.Identifier = ex.ManagedObjectValue Then
						Dim ec As String = String.Format(EnvironmentSpecificStrings.GetString("ErrorDatacenterNotFound"), Sources.Datacenter.Name)
						Throw New EsxManagedObjectNotFoundException(ex.ManagedObjectType, ex.ManagedObjectValue, ec, ex)
					End If
			End Select
			' A not-found error that matched none of the caller's items is rethrown unchanged,
			' keeping its original stack trace.
			Throw
		End Try
	End Function
#End Region

End Class
