' Turns the flat name/value property list that the vSphere API returns for one virtual machine
' into a VirtualMachine object, through the single function SetVMProperties in this part of
' ESXEnvironment. Each property is dispatched by its lowercased name. Most properties map straight
' onto a field. References to portgroups, datastores, folders, resource pools, hosts and custom
' field definitions trigger further GetProperty or GetProperties calls on the server. Those
' lookups go through the optional EsxManagedObjectPropertyCache, whose dictionaries are both read
' and filled here, so later VMs that share the same objects reuse the results, including recorded
' error messages. After the loop, datastore fields are derived from the disks, and any exception
' leaves as an ESXManagedObjectLoadFailedException.
Imports System.Collections.Generic
Imports prileno.vVE.vVM.ESXCommonIntegration.Names
Imports prileno.vVE.vVM.ESXCommonIntegration.DatastoreSorting
Imports prileno.vVE.vVM.ESXCommonIntegration.CommonIntegrationUtilities
Imports prileno.vVE.vVM.ESXCommonIntegration.EsxManagedObjectPropertyCache
Imports prileno.vVE.vVM.ESXCommonIntegration.ManagedObjectFunctions
Imports prileno.vVE.vVM.ESXCommonIntegration.PortgroupSorting
Imports System.Text.RegularExpressions
Imports prileno.Win32API.Security.auth
Imports prileno.WinCommonLib.GUI
Imports prileno.WinCommonLib.Networking
Imports prileno.WinCommonLib.Serialization

Imports prileno.vVE.vVM.ESXEnvironmentBaseClass.VirtualHardwareSpec
Imports prileno.vVE.vVM.ESXEnvironment.ResourceAllocationInfoProperties
Imports prileno.vVE.vVM.ESXEnvironment.LimitForcedToDefault

Partial Public Class ESXEnvironment
    Inherits VEConnector

#Region "VM Methods"


    ''' <summary>
    ''' Create a <see cref="VirtualMachine"/> object, 
    ''' populating the structure with the values in the given <see cref="Vim25Api.DynamicProperty "/> array.
    ''' Exceptions of the type <see cref="ESXManagedObjectLoadFailedException"/> are raised if 
    ''' creation of the object is unsuccessful.
    ''' </summary>
    ''' <param name="VMIdentifier">The unique identifier for this object (an ESX managed object reference).</param>
    ''' <param name="VMProperties">Array of name/value pairs</param>
    ''' <param name="ChildType"></param>
    ''' <param name="managedObjectCache"> 
    ''' Specifies a managedObjectCache. If the cache is specified, 
    ''' further look-ups are served from and stored in the cache.
    ''' </param>
    ''' <param name="throwOnError">Specifies whether to throw Exceptions when retrieving ManagedObject properties fails. 
    ''' If false, those Exceptions will not be thrown, but the error message is stored in place of the property value.</param>
    ''' <returns>
    '''  <see cref="VirtualMachine"/> object, with issues such as e.g. io timeout while attempting load of properties, reported via the name properties of the referenced objects 
    ''' without throwing an exception - in case the caller wants to use the best possible object given the messy circumstances even though some property values could not be obtained. 
    ''' If null is returned, no properties were given, the VM does not match <paramref name="ChildType"/> or it has no name.</returns>
    ''' <exception cref="ESXManagedObjectLoadFailedException">if loading the properties fails</exception>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1502:AvoidExcessiveComplexity")> _
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1506:AvoidExcessiveClassCoupling")> _
    Private Function SetVMProperties(ByVal VMIdentifier As String, _
                                         ByVal VMProperties As Vim25Api.DynamicProperty(), _
                                         ByVal ChildType As ObjectTypes, _
                                         ByVal managedObjectCache As EsxManagedObjectPropertyCache, _
                                         ByVal throwOnError As Boolean) _
                                         As VirtualMachine

        Dim myVM As New VirtualMachine
        ' Guest NIC and IP stack data are filled lazily, only when a device list is processed, and
        ' are kept for every NIC of that list so the whole property array is scanned at most once
        ' for each.
        Dim guestNics As Vim25Api.GuestNicInfo() = Nothing
        Dim guestIpStack As Vim25Api.GuestStackInfo() = Nothing
        Dim newNic As VENetworkAdapter
        Dim strNic As String
        Dim nicSlot As Integer
        ' Set only by the config.files case and read after the loop, where it picks which disk
        ' datastore becomes VMConfigFileDatastore; it stays Nothing when config.files is absent or
        ' not a VirtualMachineFileInfo.
        Dim vmDatastoreName As String = Nothing 'Muss im Rahmen des SetVMProperties initialisiert werden. 
        Dim myDatastoreInfo As Vim25Api.DynamicProperty
        Try
            'Neu - Verify that at least one property is specified to be loaded
            If VMProperties Is Nothing OrElse VMProperties.Length = 0 Then
                Return Nothing
            End If
            For Each aDynProp As Vim25Api.DynamicProperty In VMProperties
                ' Property names are compared in lowercase, so every Case label below must be
                ' written in lowercase or it will never match.
                Select Case aDynProp.name.ToLower
                    Case "name"
                        'MyVM.Identifier comes directly from caller
                        myVM.Name = aDynProp.val.ToString
                        ' Identifier and VMVirtualEnvironment are assigned only here, so a VM
                        ' whose array lacks "name" gets neither; it is rejected later anyway when
                        ' its name is checked.
                        myVM.Identifier = VMIdentifier
                        myVM.VMVirtualEnvironment = m_clsEnvironment.Copy()
                    Case "config.annotation"
                        If aDynProp.val IsNot Nothing Then
                            myVM.Description = aDynProp.val.ToString
                        End If
                    Case "config.files"
                        If TypeOf aDynProp.val Is Vim25Api.VirtualMachineFileInfo Then
                            Dim vif As Vim25Api.VirtualMachineFileInfo = CType(aDynProp.val, Vim25Api.VirtualMachineFileInfo)
                            'Was mit dieser Neuerung passiert: Es wird mit Hilfe einer VirtualMachineFileInfo-Property ermittelt, auf welchem Datastore sich die VMX-Datei befindet. 
                            vmDatastoreName = GetDatastoreName(vif.vmPathName)
                        End If
                    Case "config.template"
                        ' Filtering happens as soon as this property is seen: asking for
                        ' VirtualMachines drops templates, asking for Templates drops ordinary
                        ' VMs, and any other ChildType keeps both. Returning here skips every
                        ' remaining property.
                        myVM.IsTemplate = Convert.ToBoolean(aDynProp.val)
                        If (ChildType = ObjectTypes.VirtualMachines AndAlso myVM.IsTemplate = True) OrElse _
                        (ChildType = ObjectTypes.Templates AndAlso myVM.IsTemplate = False) Then
                            Return Nothing
                        End If
                    Case "config.hardware.device"
                        'Collect configuration data according to devices
                        If aDynProp.val IsNot Nothing Then
                            ' The array order is not fixed, so the guest properties are searched
                            ' across the whole array instead of relying on an earlier Case having
                            ' stored them. These two names are matched case-sensitively, unlike
                            ' the Select above.
                            If guestNics Is Nothing Then
                                For Each aProp As Vim25Api.DynamicProperty In VMProperties
                                    If aProp.name = "guest.net" Then
                                        'The API does not allow Nic info as part of a VM config. 
                                        guestNics = CType(aProp.val, Vim25Api.GuestNicInfo())
                                        Exit For
                                    End If
                                Next
                            End If
                            If guestIpStack Is Nothing Then
                                ' This loop has no Exit For, so if several "guest.ipStack" entries
                                ' existed the last one would be kept.
                                For Each aProp As Vim25Api.DynamicProperty In VMProperties
                                    If aProp.name = "guest.ipStack" Then
                                        guestIpStack = CType(aProp.val, Vim25Api.GuestStackInfo())
                                    End If
                                Next
                            End If
                            For Each aDev As Vim25Api.VirtualDevice In CType(aDynProp.val, Vim25Api.VirtualDevice())
                                If TypeOf aDev Is Vim25Api.VirtualEthernetCard Then
                                    Dim virtNic As Vim25Api.VirtualEthernetCard = CType(aDev, Vim25Api.VirtualEthernetCard)
                                    newNic = New VENetworkAdapter
                                    ' The device key serves as identifier and as order, and it is
                                    ' also the value that guest NIC entries carry in
                                    ' deviceConfigId, which links the two below.
                                    newNic.Identifier = virtNic.key
                                    newNic.Order = virtNic.key
                                    newNic.Description = virtNic.deviceInfo.label
                                    newNic.MACAddress = virtNic.macAddress
                                    ' Only the exact string "Manual" counts as a manual MAC; every
                                    ' other address type, including Nothing, yields False.
                                    If virtNic.addressType = "Manual" Then
                                        newNic.UseManualMacAddress = True
                                    Else
                                        newNic.UseManualMacAddress = False
                                    End If
                                    ' The Specified flag marks whether the optional Boolean was
                                    ' sent at all; an unsent value is treated as False instead of
                                    ' trusting the default field value.
                                    If virtNic.wakeOnLanEnabledSpecified AndAlso virtNic.wakeOnLanEnabled Then
                                        newNic.WakeOnLanEnabled = True
                                    Else
                                        newNic.WakeOnLanEnabled = False
                                    End If
                                    newNic.StartConnected = virtNic.connectable.startConnected

                                    ' In the vSphere type hierarchy VirtualVmxnet2 and
                                    ' VirtualVmxnet3 extend VirtualVmxnet, so they are tested
                                    ' first; reordering would report them as plain vmxnet. Any
                                    ' card type not listed falls through to Flexible.
                                    If TypeOf virtNic Is Vim25Api.VirtualVmxnet3 Then
                                        newNic.NetWorkControllerType = NetworkControllerTypes.vmxnet3
                                    ElseIf TypeOf virtNic Is Vim25Api.VirtualVmxnet2 Then
                                        newNic.NetWorkControllerType = NetworkControllerTypes.vmxnet2
                                    ElseIf TypeOf virtNic Is Vim25Api.VirtualVmxnet Then
                                        newNic.NetWorkControllerType = NetworkControllerTypes.vmxnet
                                    ElseIf TypeOf virtNic Is Vim25Api.VirtualE1000 Then
                                        newNic.NetWorkControllerType = NetworkControllerTypes.e1000
                                    ElseIf TypeOf virtNic Is Vim25Api.VirtualE1000e Then
                                        newNic.NetWorkControllerType = NetworkControllerTypes.e1000e
                                    Else 'VirtualPCNet32 
                                        newNic.NetWorkControllerType = NetworkControllerTypes.Flexible
                                    End If
                                    ' A standard network backing already carries both the display
                                    ' name and the network reference, so no server call is needed.
                                    If TypeOf virtNic.backing Is Vim25Api.VirtualEthernetCardNetworkBackingInfo Then
                                        Dim coreBacking As Vim25Api.VirtualEthernetCardNetworkBackingInfo = CType(virtNic.backing, Vim25Api.VirtualEthernetCardNetworkBackingInfo)

                                        newNic.NetworkName = coreBacking.deviceName
                                        newNic.NetworkId = coreBacking.network.Value
                                        newNic.NetworkType = VEStructureTypes.Network
                                    ElseIf TypeOf virtNic.backing Is Vim25Api.VirtualEthernetCardDistributedVirtualPortBackingInfo Then
                                        Dim dvpgBacking As Vim25Api.VirtualEthernetCardDistributedVirtualPortBackingInfo = CType(virtNic.backing, Vim25Api.VirtualEthernetCardDistributedVirtualPortBackingInfo)
                                        ' Without a port or portgroup key the NIC keeps no network
                                        ' id, type or name.
                                        If Not dvpgBacking.port Is Nothing AndAlso _
                                            Not dvpgBacking.port.portgroupKey Is Nothing Then

                                            newNic.NetworkId = dvpgBacking.port.portgroupKey
                                            newNic.NetworkType = VEStructureTypes.DistributedVirtualPortgroup

                                            ' A reference is built by hand from the portgroup key,
                                            ' because the backing only holds the key and the name
                                            ' must be fetched from the server.
                                            Dim mor As New Vim25Api.ManagedObjectReference
                                            mor.type = "DistributedVirtualPortgroup"
                                            mor.Value = dvpgBacking.port.portgroupKey

                                            Dim portGroupName As String = Nothing
                                            ' The cache check comes first so many VMs on one
                                            ' portgroup cause a single server lookup.
                                            If managedObjectCache IsNot Nothing AndAlso _
                                            managedObjectCache.DistributedPortGroupNames.ContainsKey(mor.Value) Then
                                                portGroupName = managedObjectCache.DistributedPortGroupNames(mor.Value)
                                            Else
                                                Try
                                                    Dim pgProp As Vim25Api.DynamicProperty = Me.GetProperty(mor, "name")
                                                    If Not pgProp Is Nothing AndAlso TypeOf pgProp.val Is String Then
                                                        portGroupName = DirectCast(pgProp.val, String)
                                                    Else
                                                        ' A missing or non-string name property is shown as
                                                        ' the localized undetermined-value text instead of
                                                        ' Nothing.
                                                        portGroupName = EnvironmentSpecificStrings.GetString("UndeterminedPropertyValue")
                                                    End If
                                                    If managedObjectCache IsNot Nothing Then
                                                        ' The ContainsKey test above means the key was
                                                        ' absent, so this Add does not collide.
                                                        managedObjectCache.DistributedPortGroupNames.Add(mor.Value, portGroupName)
                                                    End If
                                                Catch ex As Exception
                                                    If throwOnError Then
                                                        Throw
                                                    Else
                                                        ' With throwOnError False the exception text becomes
                                                        ' the portgroup name and is cached, so later VMs on
                                                        ' the same portgroup show the same message without
                                                        ' retrying the call.
                                                        portGroupName = ex.Message
                                                        If managedObjectCache IsNot Nothing Then
                                                            managedObjectCache.DistributedPortGroupNames.Add(mor.Value, portGroupName)
                                                        End If
                                                    End If
                                                End Try
                                            End If

                                            newNic.NetworkName = portGroupName
                                        End If
                                    End If

                                    'search gateway and default subnet mask for this nic
                                    nicSlot = -1
                                    ' strNic stays empty when no guest NIC matches this card or
                                    ' guest data is absent.
                                    strNic = String.Empty
                                    If Not guestNics Is Nothing Then
                                        For Each aGST As Vim25Api.GuestNicInfo In guestNics
                                            nicSlot += 1
                                            If aGST.deviceConfigId = virtNic.key Then
                                                strNic = nicSlot.ToString
                                                ' A matched NIC without IP configuration still keeps
                                                ' its slot number, so the gateway search below can
                                                ' run for it.
                                                If aGST.ipConfig Is Nothing OrElse _
                                                    aGST.ipConfig.ipAddress Is Nothing Then
                                                    Exit For
                                                End If

                                                'Determine the best IP in case v6 has multiple addresses
                                                Dim allIps As New SortedList(Of NetIpConfigInfoIpAddressOrigin, List(Of String))
                                                For Each ipAddr As Vim25Api.NetIpConfigInfoIpAddress In aGST.ipConfig.ipAddress
                                                    If CValidate.IsIPAddress(ipAddr.ipAddress) Then
                                                        ' When several IPv4 addresses are reported, each one
                                                        ' overwrites the previous, so the last IPv4 address
                                                        ' and its mask remain.
                                                        newNic.IP_v4 = ipAddr.ipAddress
                                                        newNic.Subnetmask_v4 = m_SubnetMaskAsFunctionOfPrefixLength(ipAddr.prefixLength)
                                                    End If

                                                    If CValidate.IsIPv6Address(ipAddr.ipAddress) Then
                                                        ' An address without origin is assigned directly,
                                                        ' but it is replaced after the loop if any address
                                                        ' with a recognized origin was grouped.
                                                        If ipAddr.origin Is Nothing Then
                                                            newNic.IP_v6 = ipAddr.ipAddress
                                                        Else
                                                            Dim strOrigin As String = ipAddr.origin.ToLower
                                                            ' The origin was lowercased above and is compared
                                                            ' with the enum member names; an origin matching
                                                            ' none of the four is ignored for selection.
                                                            If strOrigin = NetIpConfigInfoIpAddressOrigin.manual.ToString Then
                                                                If allIps.ContainsKey(NetIpConfigInfoIpAddressOrigin.manual) = False Then
                                                                    allIps.Add(NetIpConfigInfoIpAddressOrigin.manual, New List(Of String))
                                                                End If
                                                                allIps.Item(NetIpConfigInfoIpAddressOrigin.manual).Add(ipAddr.ipAddress)
                                                            ElseIf strOrigin = NetIpConfigInfoIpAddressOrigin.random.ToString Then
                                                                If allIps.ContainsKey(NetIpConfigInfoIpAddressOrigin.random) = False Then
                                                                    allIps.Add(NetIpConfigInfoIpAddressOrigin.random, New List(Of String))
                                                                End If
                                                                allIps.Item(NetIpConfigInfoIpAddressOrigin.random).Add(ipAddr.ipAddress)
                                                            ElseIf strOrigin = NetIpConfigInfoIpAddressOrigin.dhcp.ToString Then
                                                                If allIps.ContainsKey(NetIpConfigInfoIpAddressOrigin.dhcp) = False Then
                                                                    allIps.Add(NetIpConfigInfoIpAddressOrigin.dhcp, New List(Of String))
                                                                End If
                                                                allIps.Item(NetIpConfigInfoIpAddressOrigin.dhcp).Add(ipAddr.ipAddress)
                                                            ElseIf strOrigin = NetIpConfigInfoIpAddressOrigin.linklayer.ToString Then
                                                                If allIps.ContainsKey(NetIpConfigInfoIpAddressOrigin.linklayer) = False Then
                                                                    allIps.Add(NetIpConfigInfoIpAddressOrigin.linklayer, New List(Of String))
                                                                End If
                                                                allIps.Item(NetIpConfigInfoIpAddressOrigin.linklayer).Add(ipAddr.ipAddress)
                                                            End If
                                                        End If

                                                        'The prefix length is entirely independent of the value in Origin. 
                                                        If ipAddr.prefixLength > 0 Then
                                                            ' The IPv6 prefix is kept as text, and the last IPv6
                                                            ' address with a positive prefix decides it,
                                                            ' whichever address wins the IP selection.
                                                            newNic.Subnetmask_v6 = ipAddr.prefixLength.ToString
                                                        End If

                                                    End If
                                                Next

                                                If allIps.Count > 0 Then
                                                    ' Values(0) is the list for the lowest-sorting
                                                    ' origin and (0) its first address in report order.
                                                    newNic.IP_v6 = allIps.Values(0)(0)
                                                End If

                                                ' Only the first guest NIC whose deviceConfigId
                                                ' matches is used.
                                                Exit For
                                            End If
                                        Next
                                    End If

                                    'search gateway for this nic in stacks
                                    If Not guestIpStack Is Nothing Then
                                        ' Every route of every stack is scanned; a default route
                                        ' reached through this NIC's slot sets its gateway, so a
                                        ' later matching route overwrites an earlier one.
                                        For Each aStack As Vim25Api.GuestStackInfo In guestIpStack
                                            If Not aStack.ipRouteConfig Is Nothing AndAlso _
                                                Not aStack.ipRouteConfig.ipRoute Is Nothing Then
                                                For Each aRoute As Vim25Api.NetIpRouteConfigInfoIpRoute In aStack.ipRouteConfig.ipRoute
                                                    If aRoute.gateway.device = strNic Then
                                                        If aRoute.network = "0.0.0.0" AndAlso aRoute.prefixLength = 0 Then
                                                            newNic.Gateway_v4 = aRoute.gateway.ipAddress
                                                        End If
                                                        If aRoute.network = "::" AndAlso aRoute.prefixLength = 0 Then
                                                            newNic.Gateway_v6 = aRoute.gateway.ipAddress
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                    ' Adapters are keyed by Order, which is the device key.
                                    myVM.NetworkAdapter.Add(newNic.Order, newNic)
                                ElseIf TypeOf aDev Is Vim25Api.VirtualDisk Then
                                    Dim curDisk As Vim25Api.VirtualDisk = CType(aDev, Vim25Api.VirtualDisk)
                                    ' Each disk is registered under its device key even when its
                                    ' backing carries no datastore; then only the ID is set.
                                    Dim virtHD As New VEVirtualDisk(curDisk.key.ToString)
                                    If TypeOf curDisk.backing Is Vim25Api.VirtualDeviceFileBackingInfo Then
                                        Dim filebacking As Vim25Api.VirtualDeviceFileBackingInfo = CType(curDisk.backing, Vim25Api.VirtualDeviceFileBackingInfo)
                                        If Not filebacking.datastore Is Nothing Then
                                            If Not String.IsNullOrEmpty(filebacking.datastore.Value) Then
                                                Dim DatastoreMor As Vim25Api.ManagedObjectReference = filebacking.datastore
                                                Dim datastoreStruc As New VEStructureItem
                                                datastoreStruc.Identifier = DatastoreMor.Value
                                                Dim summary As Vim25Api.DatastoreSummary = Nothing
                                                ' Datastore summaries are looked up in the cache
                                                ' first, so disks of many VMs on one datastore cause
                                                ' one server call.
                                                If managedObjectCache IsNot Nothing AndAlso _
                                                    managedObjectCache.DatastoreSummaries.ContainsKey(DatastoreMor.Value) Then
                                                    summary = managedObjectCache.DatastoreSummaries(DatastoreMor.Value)
                                                Else
                                                    Try
                                                        myDatastoreInfo = Me.GetProperty(DatastoreMor, "summary")
                                                        If Not myDatastoreInfo Is Nothing AndAlso _
                                                            TypeOf myDatastoreInfo.val Is Vim25Api.DatastoreSummary Then
                                                            summary = DirectCast(myDatastoreInfo.val, Vim25Api.DatastoreSummary)
                                                        End If
                                                        If managedObjectCache IsNot Nothing Then
                                                            ' A Nothing summary is cached as well, so later VMs
                                                            ' on that datastore skip the call and fall to the
                                                            ' undetermined-value name below.
                                                            managedObjectCache.DatastoreSummaries.Add(DatastoreMor.Value, summary)
                                                        End If
                                                    Catch ex As Exception
                                                        If throwOnError Then
                                                            Throw
                                                        Else
                                                            ' On failure a placeholder summary is built whose
                                                            ' name is the exception text, so the message
                                                            ' surfaces as the datastore name for this and every
                                                            ' later VM using the cache.
                                                            summary = New Vim25Api.DatastoreSummary
                                                            summary.datastore = DatastoreMor
                                                            summary.name = ex.Message
                                                            If managedObjectCache IsNot Nothing Then
                                                                managedObjectCache.DatastoreSummaries.Add(DatastoreMor.Value, summary)
                                                            End If
                                                        End If
                                                    End Try
                                                End If
                                                ' SetDatastoreProperties fills the structure from
                                                ' the summary; without one only the localized
                                                ' undetermined name is set, and the identifier
                                                ' assigned above remains.
                                                If Not summary Is Nothing Then
                                                    SetDatastoreProperties(datastoreStruc, summary)
                                                Else
                                                    datastoreStruc.Name = EnvironmentSpecificStrings.GetString("UndeterminedPropertyValue")
                                                End If
                                                virtHD.Datastore = datastoreStruc
                                                virtHD.Name = filebacking.fileName
                                            End If
                                        End If
                                    End If
                                    ' Assignment by index means a disk with an ID already present
                                    ' replaces the earlier entry instead of raising an error.
                                    myVM.VirtualDisks(virtHD.ID) = virtHD
                                End If
                            Next
                            If myVM.NetworkAdapter.Count > 0 Then
                                ' After all devices are read, PXE is marked on the first adapter
                                ' in the collection's order, so at most one adapter of the device
                                ' list gets it.
                                myVM.NetworkAdapter.Values(0).PXE = True
                            End If
                        End If
                    Case "config.uuid"
                        ' The presence of config.uuid is what marks the object as fully loaded;
                        ' VMs loaded without it keep AllProperties at its default.
                        myVM.AllProperties = True
                        myVM.UUID = aDynProp.val.ToString

                    Case "parent"
                        If Not aDynProp.val Is Nothing AndAlso TypeOf aDynProp.val Is Vim25Api.ManagedObjectReference Then
                            Dim mor As Vim25Api.ManagedObjectReference = DirectCast(aDynProp.val, Vim25Api.ManagedObjectReference)
                            ' Only folder parents are resolved; any other parent type or an empty
                            ' value leaves the parent folder fields unset.
                            If mor.type.ToLower = "folder" AndAlso _
                                Not String.IsNullOrEmpty(mor.Value) Then
                                Dim folderName As String = Nothing
                                If managedObjectCache IsNot Nothing AndAlso managedObjectCache.VmFolderNames.ContainsKey(mor.Value) Then
                                    'Reuse the object we have already located
                                    folderName = managedObjectCache.VmFolderNames(mor.Value)
                                Else
                                    Dim grandParent As Vim25Api.ManagedObjectReference = Nothing
                                    Try
                                        ' Name and parent are fetched together because the
                                        ' parent's parent is needed to recognise the root VM
                                        ' folder.
                                        Dim folderProps As Vim25Api.DynamicProperty() = GetProperties(mor, New String() {"name", "parent"})
                                        If Not folderProps Is Nothing Then
                                            For Each aDynProp2 As Vim25Api.DynamicProperty In folderProps
                                                Select Case aDynProp2.name.ToLower
                                                    Case "name"
                                                        folderName = DirectCast(aDynProp2.val, String)
                                                    Case "parent"
                                                        grandParent = CType(aDynProp2.val, Vim25Api.ManagedObjectReference)
                                                End Select
                                            Next
                                        End If
                                    Catch ex As Exception
                                        ' With throwOnError False the exception text becomes the
                                        ' folder name, and grandParent stays Nothing, so the
                                        ' root-folder rename below cannot apply.
                                        If throwOnError Then
                                            Throw
                                        Else
                                            folderName = ex.Message
                                        End If
                                    End Try

                                    'On the Esx for a VM whose parent is the root folder the folder name is "vm"
                                    'Die automatisch vom Service eingetragene "Datacenters"-Objekt lautet nicht überall "Datacenters"
                                    If folderName = "vm" AndAlso _
                                        Not grandParent Is Nothing AndAlso _
                                        grandParent.type.ToLower = "datacenter" Then

                                        folderName = EnvironmentSpecificStrings.GetString("RootFolder")
                                    End If

                                    ' Nothing results when the folder returned no name property;
                                    ' the undetermined text is used and cached like any other
                                    ' result.
                                    If folderName Is Nothing Then
                                        folderName = EnvironmentSpecificStrings.GetString("UndeterminedPropertyValue")
                                    End If

                                    If managedObjectCache IsNot Nothing Then
                                        managedObjectCache.VmFolderNames.Add(mor.Value, folderName)
                                    End If
                                End If

                                myVM.ParentFolderIdentifier = mor.Value
                                myVM.ParentFolderName = folderName
                            End If
                        End If
                    Case "resourcepool"
                        If Not aDynProp.val Is Nothing AndAlso TypeOf aDynProp.val Is Vim25Api.ManagedObjectReference Then
                            Dim rpMor As Vim25Api.ManagedObjectReference = DirectCast(aDynProp.val, Vim25Api.ManagedObjectReference)
                            ' The reference is classified first; owners of any other type, such as
                            ' a plain compute resource, are ignored and leave the resource pool
                            ' fields unset.
                            Dim rpType As VEStructureTypes = GetVEStructureType(rpMor)
                            Dim rpName As String = Nothing

                            If rpType = VEStructureTypes.ResourcePool OrElse _
                                rpType = VEStructureTypes.VirtualApp Then

                                If Not String.IsNullOrEmpty(rpMor.Value) Then
                                    If managedObjectCache IsNot Nothing AndAlso managedObjectCache.ResourcePoolNames.ContainsKey(rpMor.Value) Then
                                        rpName = managedObjectCache.ResourcePoolNames(rpMor.Value)
                                    Else
                                        Try
                                            Dim rpProp As Vim25Api.DynamicProperty = GetProperty(rpMor, "name")
                                            If Not rpProp Is Nothing AndAlso TypeOf rpProp.val Is String Then
                                                rpName = DirectCast(rpProp.val, String)
                                            Else
                                                ' A missing or non-string name becomes the
                                                ' undetermined text; like exception messages, it is
                                                ' cached under the pool's value.
                                                rpName = EnvironmentSpecificStrings.GetString("UndeterminedPropertyValue")
                                            End If
                                            If managedObjectCache IsNot Nothing Then
                                                managedObjectCache.ResourcePoolNames.Add(rpMor.Value, rpName)
                                            End If
                                        Catch ex As Exception
                                            If throwOnError Then
                                                Throw
                                            Else
                                                rpName = ex.Message
                                                If managedObjectCache IsNot Nothing Then
                                                    managedObjectCache.ResourcePoolNames.Add(rpMor.Value, rpName)
                                                End If
                                            End If
                                        End Try
                                    End If

                                    myVM.ResourcePoolIdentifier = rpMor.Value
                                    myVM.ResourcePoolType = rpType
                                    myVM.ResourcePoolName = rpName
                                End If
                            End If
                        End If
                    Case "runtime.powerstate"
                        ' Any other power state leaves PowerStatus at its default, because
                        ' PowerState has no matching member.
                        Select Case CType(aDynProp.val, Vim25Api.VirtualMachinePowerState)
                            Case Vim25Api.VirtualMachinePowerState.poweredOn
                                myVM.PowerStatus = PowerState.PowerOn
                            Case Vim25Api.VirtualMachinePowerState.poweredOff
                                myVM.PowerStatus = PowerState.PowerOff
                            Case Vim25Api.VirtualMachinePowerState.suspended
                                myVM.PowerStatus = PowerState.Suspended
                            Case Else
                                'Fehler 4180 Es gibt keinen Status "Unknown" im Enum PowerState
                        End Select
                    Case "runtime.host"
                        If Not aDynProp.val Is Nothing AndAlso TypeOf aDynProp.val Is Vim25Api.ManagedObjectReference Then
                            Dim hostMOR As Vim25Api.ManagedObjectReference = DirectCast(aDynProp.val, Vim25Api.ManagedObjectReference)
                            ' Only a host reference with a value is resolved; other types leave
                            ' VMHost unset.
                            If GetVEStructureType(hostMOR) = VEStructureTypes.HostSystem AndAlso Not String.IsNullOrEmpty(hostMOR.Value) Then
                                Dim hostSummary As Vim25Api.HostListSummary = Nothing
                                If managedObjectCache IsNot Nothing AndAlso managedObjectCache.HostProperties.ContainsKey(hostMOR.Value) Then
                                    hostSummary = managedObjectCache.HostProperties(hostMOR.Value)
                                Else
                                    Try
                                        Dim hostProp As Vim25Api.DynamicProperty = GetProperty(hostMOR, "summary")
                                        If Not hostProp Is Nothing AndAlso TypeOf hostProp.val Is Vim25Api.HostListSummary Then
                                            hostSummary = CType(hostProp.val, Vim25Api.HostListSummary)
                                        End If
                                        If managedObjectCache IsNot Nothing Then
                                            ' A Nothing summary is cached too, so later VMs on
                                            ' that host get the undefined-host placeholder without
                                            ' a new call.
                                            managedObjectCache.HostProperties.Add(hostMOR.Value, hostSummary)
                                        End If
                                    Catch ex As Exception
                                        If throwOnError Then
                                            Throw
                                        Else
                                            ' The placeholder summary carries the exception text
                                            ' as host name and no hardware, so the CPU fields
                                            ' below are skipped for it.
                                            hostSummary = New Vim25Api.HostListSummary
                                            hostSummary.config = New Vim25Api.HostConfigSummary
                                            hostSummary.config.name = ex.Message
                                            If managedObjectCache IsNot Nothing Then
                                                managedObjectCache.HostProperties.Add(hostMOR.Value, hostSummary)
                                            End If
                                        End If
                                    End Try
                                End If

                                If Not hostSummary Is Nothing Then
                                    Dim theHost As New VEHost
                                    theHost.HostIdentifier = hostMOR.Value
                                    theHost.Name = hostSummary.config.name
                                    If Not hostSummary.hardware Is Nothing Then
                                        theHost.CPUCount = hostSummary.hardware.numCpuCores
                                        theHost.CPUMhz = hostSummary.hardware.cpuMhz
                                    End If
                                    ' HostCPUMhz is read after CPUCount and CPUMhz are assigned,
                                    ' because the display string is derived from the host object.
                                    myVM.HostCPUMhz = theHost.HostCPUsDisplayString
                                    myVM.VMHost = theHost
                                Else
                                    'wg. potentiell das UI aufhängender Netzwerk-Timeouts
                                    'Properties des zugeordneten Hosts werden nur noch bei Bedarf ermittelt.
                                    Dim undefinedHost As New VEHost
                                    ' Reached when the host returned no usable summary: the host
                                    ' keeps its identifier but gets the undetermined name and no
                                    ' CPU data.
                                    undefinedHost.HostIdentifier = hostMOR.Value
                                    undefinedHost.Name = EnvironmentSpecificStrings.GetString("UndeterminedPropertyValue")
                                    myVM.VMHost = undefinedHost
                                End If
                            End If
                        End If
                    Case "runtime.maxmemoryusage"
                        If aDynProp.val IsNot Nothing Then
                            ' The value is stored without unit conversion, unlike the memory
                            ' overhead below.
                            myVM.GuestMemory = Convert.ToInt32(aDynProp.val)
                        End If
                    Case "runtime.memoryoverhead"
                        ' runtime.MemoryOverhead’, or ‘config.memoryAllocation.reservation
                        If aDynProp.val IsNot Nothing Then
                            ' The overhead arrives in bytes and is converted to megabytes. VB's /
                            ' divides in floating point and Convert.ToInt32 rounds to the nearest
                            ' even integer: 157286400 bytes gives 150, and 1.5 MB would give 2. A
                            ' byte value above Int32.MaxValue makes the first conversion throw,
                            ' which the outer Catch wraps.
                            myVM.Memory = Convert.ToInt32(System.Math.Abs(Convert.ToInt32(aDynProp.val) / 1024 / 1024))
                        End If
                    Case "summary.customvalue"
                        If aDynProp.val IsNot Nothing AndAlso _
                            TypeOf aDynProp.val Is Vim25Api.CustomFieldValue() Then

                            Dim newCustomVals As Vim25Api.CustomFieldValue() = CType(aDynProp.val, Vim25Api.CustomFieldValue())

                            Dim fieldDefs As Dictionary(Of Integer, Vim25Api.CustomFieldDef)
                            ' With a cache, field definitions are shared across calls; without
                            ' one, a fresh dictionary serves only this property, so the server
                            ' list is still fetched at most once per unknown key here.
                            If managedObjectCache IsNot Nothing Then
                                fieldDefs = managedObjectCache.CustomFieldDefinitions
                            Else
                                fieldDefs = New Dictionary(Of Integer, Vim25Api.CustomFieldDef)
                            End If

                            For Each customVal As Vim25Api.CustomFieldValue In newCustomVals
                                Dim key As Integer = customVal.key
                                Dim strval As String = String.Empty
                                ' Only string custom values are read; any other value type is
                                ' recorded as an empty string.
                                If TypeOf customVal Is Vim25Api.CustomFieldStringValue Then
                                    Dim customStringVal As Vim25Api.CustomFieldStringValue = CType(customVal, Vim25Api.CustomFieldStringValue)
                                    strval = customStringVal.value
                                End If

                                Dim fielddef As String = Nothing
                                If fieldDefs.ContainsKey(key) Then
                                    fielddef = fieldDefs(key).name
                                Else
                                    'We have not located the key in the cache managedObjectCache
                                    Try
                                        Dim customFieldManager As Vim25Api.ManagedObjectReference
                                        customFieldManager = m_sic.customFieldsManager
                                        ' The complete definition list is fetched from the custom
                                        ' fields manager and merged without replacing existing
                                        ' keys, so one call can resolve many keys.
                                        Dim fieldProp As Vim25Api.DynamicProperty = Me.GetProperty(customFieldManager, "field")
                                        If Not fieldProp Is Nothing AndAlso _
                                            TypeOf fieldProp.val Is Vim25Api.CustomFieldDef() Then
                                            'We have to go to the service to obtain the custom field name
                                            Dim retrievedDefs As Vim25Api.CustomFieldDef() = CType(fieldProp.val, Vim25Api.CustomFieldDef())
                                            For Each fd As Vim25Api.CustomFieldDef In retrievedDefs
                                                If Not fieldDefs.ContainsKey(fd.key) Then
                                                    fieldDefs.Add(fd.key, fd)
                                                End If
                                            Next
                                        End If
                                    Catch ex As Exception
                                        ' With throwOnError False the error is dropped and the key
                                        ' stays unresolved. Nothing is cached for it, so each
                                        ' later unknown key repeats the fetch.
                                        If throwOnError Then
                                            Throw
                                        End If
                                    End Try

                                    If fieldDefs.ContainsKey(key) Then
                                        fielddef = fieldDefs(key).name
                                    End If
                                End If

                                ' Values whose definition name cannot be found are skipped. When
                                ' two keys share a name, the first value kept wins.
                                If Not String.IsNullOrEmpty(fielddef) AndAlso _
                                    Not myVM.CustomFields.Keys.Contains(fielddef) Then

                                    myVM.CustomFields.Add(fielddef, strval)
                                End If
                            Next
                        End If
                    Case "summary.config.numcpu"
                        If aDynProp.val IsNot Nothing Then
                            myVM.vCPU = Convert.ToInt32(aDynProp.val)
                        End If
                    Case "summary.storage"
                        If aDynProp.val IsNot Nothing Then

                            ' Committed and uncommitted bytes are summed for provisioned storage,
                            ' then all three values are turned into GiB rounded to two places with
                            ' Decimal's default banker's rounding. For example, committed
                            ' 10737418240 and uncommitted 5368709120 give 15.00 provisioned and
                            ' 10.00 used.
                            Dim storage As Vim25Api.VirtualMachineStorageSummary = CType(aDynProp.val, Vim25Api.VirtualMachineStorageSummary)

                            myVM.ProvisionedStorage = CType(storage.committed + storage.uncommitted, Decimal)
                            myVM.NotSharedStorage = CType(storage.unshared, Decimal)
                            myVM.UsedStorage = CType(storage.committed, Decimal)
                            myVM.ProvisionedStorage = Decimal.Round(myVM.ProvisionedStorage / 1024 / 1024 / 1024, 2)
                            myVM.NotSharedStorage = Decimal.Round(myVM.NotSharedStorage / 1024 / 1024 / 1024, 2)
                            myVM.UsedStorage = Decimal.Round(myVM.UsedStorage / 1024 / 1024 / 1024, 2)
                        End If
                    Case "summary.quickstats.overallcpuusage"
                        If aDynProp.val IsNot Nothing Then
                            myVM.UsedCPUMhz = Convert.ToInt32(aDynProp.val)
                        End If
                    Case "summary.guest"
                        'Tools-Status in der Summary ist sicherer als "Guest.ToolsStatus", 
                        'weil letztere in manchen Fällen - Catalog-VM über Windows 2003 SP1 - trotz Verwendung des installierten VMware Tools nicht (mehr) gesetzt ist und lautlos "Unknown" vergibt.
                        'And add further information to the Virtual Machine structure. 
                        If TypeOf aDynProp.val Is Vim25Api.VirtualMachineGuestSummary Then
                            Dim guestSum As Vim25Api.VirtualMachineGuestSummary = DirectCast(aDynProp.val, Vim25Api.VirtualMachineGuestSummary)
                            ' Empty guest name or host name strings keep any earlier values
                            ' instead of clearing them.
                            If Not String.IsNullOrEmpty(guestSum.guestFullName) Then
                                myVM.OSSystemname = guestSum.guestFullName
                            End If
                            If Not String.IsNullOrEmpty(guestSum.hostName) Then
                                myVM.OSHostName = guestSum.hostName
                            End If
                            If guestSum.toolsStatusSpecified Then
                                ' toolsNotInstalled and any status not listed map to NotInstalled;
                                ' when the status is not specified, ToolsStatus stays untouched.
                                Select Case guestSum.toolsStatus
                                    Case Vim25Api.VirtualMachineToolsStatus.toolsNotRunning
                                        myVM.ToolsStatus = VMToolsStatus.NotRunning
                                    Case Vim25Api.VirtualMachineToolsStatus.toolsOk
                                        myVM.ToolsStatus = VMToolsStatus.ToolsOk
                                    Case Vim25Api.VirtualMachineToolsStatus.toolsOld
                                        myVM.ToolsStatus = VMToolsStatus.ToolsOld
                                    Case Else
                                        myVM.ToolsStatus = VMToolsStatus.NotInstalled
                                End Select
                            End If
                        End If
                End Select
            Next

            'Some more info we can get if we are provided with the information on the datastore. 
            If Not myVM.VirtualDisks Is Nothing AndAlso myVM.VirtualDisks.Count > 0 Then
                'myVM.VirtualDisks.Keys to obtain one key at random. It is expected that this VM can only exist on one datastore. 
                Dim tmp As VEVirtualDisk = myVM.VirtualDisks.Item(myVM.VirtualDisks.Keys(0))
                ' The datastore of the first disk key is taken as the VM's datastore, even when
                ' disks sit on several datastores.
                Dim vmDatastore As VEStructureItem = tmp.Datastore
                If Not vmDatastore Is Nothing Then
                    myVM.DatastoreIdentifier = vmDatastore.Identifier
                    myVM.DatastoreType = vmDatastore.MyType
                    myVM.DatastoreCapacity = vmDatastore.CapacityTotal
                    myVM.DatastoreFreeSpace = vmDatastore.CapacityFree
                    myVM.DatastoreName = vmDatastore.Name
                End If

                ' The VMX datastore is matched by name against the disks' datastores so a fully
                ' populated copy is used when possible.
                If Not String.IsNullOrEmpty(vmDatastoreName) Then
                    For Each aVD As VEVirtualDisk In myVM.VirtualDisks.Values
                        If Not aVD.Datastore Is Nothing Then
                            If aVD.Datastore.Name = vmDatastoreName Then
                                myVM.VMConfigFileDatastore = aVD.Datastore.Copy
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If

            ' When no disk lives on the VMX datastore, a structure carrying only its name is used.
            If myVM.VMConfigFileDatastore Is Nothing AndAlso Not String.IsNullOrEmpty(vmDatastoreName) Then
                Dim tmp As New VEStructureItem
                tmp.Name = vmDatastoreName
                myVM.VMConfigFileDatastore = tmp
            End If

            ' A VM whose name is empty is rejected by returning Nothing, as documented.
            If myVM.Name.Length = 0 Then
                Return Nothing
            Else
                myVM.RoleAssigned = True 'mark the availability "so far"
                Return myVM
            End If
        Catch ex As Exception
            ' Exceptions rethrown by the inner handlers when throwOnError is True also end up
            ' here, so callers always see the wrapped exception type. The name is recovered from
            ' the property array when the failure happened before it was assigned.
            Dim objectName As String = myVM.Name
            If String.IsNullOrEmpty(objectName) AndAlso Not VMProperties Is Nothing Then
                For Each aDynProp2 As Vim25Api.DynamicProperty In VMProperties
                    If "name" = aDynProp2.name.ToLower Then
                        objectName = aDynProp2.val.ToString
                    End If
                Next
            End If

            Dim msg As String = String.Format(EnvironmentSpecificStrings.GetString("ErrorLoadingVmProperties"), _
                                              objectName, _
                                              VMIdentifier)
            ' The original exception is kept as the inner exception, and the message carries both
            ' the object name and the identifier.
            Throw New ESXManagedObjectLoadFailedException("VirtualMachine", VMIdentifier, objectName, msg, ex)
        End Try
    End Function
#End Region
End Class
