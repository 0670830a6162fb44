' Reads inventory, guest OS, datastore and event data from a VMware vSphere server through the
' Vim25Api web-service types and turns it into the connector's own structures (VEStructureItem,
' GuestOsDefaultConfiguration, VEEvent). Everything goes through class helpers such as
' GetManagedObject, GetProperty, GetProperties, QueryConfigOption and RetrieveProperties, and
' through the shared fields m_service, m_sic (property collector, root folder, event and task
' managers) and m_lstStructure. GetDatastores, GetEnvironmentInfrastructure and GetEvents connect
' on demand with ConnectEnvironment when m_service is Nothing, and return Nothing if that fails.
' The inventory path, guest OS and datastore methods each resolve an identifier to a managed
' object reference first, then read properties from it.
Imports prileno.vVE.vVH

Partial Public Class ESXEnvironment
    Inherits VEConnector

#Region "Private Property definitions for the ESX Environment"
#End Region

#Region "Public Overrides Functions"

    '''' <summary>
    '''' For a given VM, return the type and identifier of the objects that make up the inventory path including the VM itself.
    '''' </summary>
    '''' <param name="virtualMachine">VM of interest.</param>
    '''' <returns>List of VEStructureItem objects that identify the path.  First entry is the VM, followed by its parents up to the root.</returns>
    '''' <remarks>Uses recursive GetInventoryPathRecursive method.</remarks>
    Public Overrides Function GetInventoryPath(ByVal virtualMachine As VirtualMachine) As System.Collections.Generic.List(Of VEStructureItem)

        ' The recursive helper fills this list child-first, so the VM comes first and the root
        ' folder comes last.
        Dim path As New System.Collections.Generic.List(Of VEStructureItem)
        Dim objectRef As Vim25Api.ManagedObjectReference

        ' Work from the VM on up to the root of the hierarchy.
        objectRef = GetManagedObject(virtualMachine.Identifier, VEStructureTypes.VirtualMachine)
        GetInventoryPathRecursive(path, objectRef)
        Return path

    End Function

    ' For a given Host, return the type and identifier of the objects that make up the inventory path including the Host itself.
    Public Overrides Function GetInventoryPath(ByVal host As VEHost) As System.Collections.Generic.List(Of VEStructureItem)

        Dim path As New System.Collections.Generic.List(Of VEStructureItem)
        Dim objRef As Vim25Api.ManagedObjectReference

        ' Same walk as the VM overload, starting from the HostSystem reference, so the first entry
        ' is the host itself.
        objRef = GetManagedObject(host.HostIdentifier, VEStructureTypes.HostSystem)
        GetInventoryPathRecursive(path, objRef)
        Return path

    End Function

    ' Recursive method to obtain the inventory path for a given managed object up to its folder level.
    Private Sub GetInventoryPathRecursive(ByVal path As System.Collections.Generic.List(Of VEStructureItem), _
                                        ByVal managedEntityRef As Vim25Api.ManagedObjectReference)

        ' The recursion stops when a "parent" property is missing from the result or holds
        ' Nothing, which is how the top of the hierarchy ends the walk.
        If Not managedEntityRef Is Nothing Then
            ' Add the item identified by the input object reference to the end of the list.
            Dim ref As New VEStructureItem
            ref.Identifier = managedEntityRef.Value
            ' This first guess comes from the reference type alone. For folders the childType
            ' check below may overwrite it with a more specific kind.
            ref.MyType = GetVEStructureType(managedEntityRef)
            ' The item is added before its name and folder kind are filled in from the properties
            ' read below, which keeps it ahead of its parents in the list.
            path.Add(ref)

            ' If not at the top, recurse to get the parent.
            Dim properties() As Vim25Api.DynamicProperty = Nothing
            ' Only folders need childType, because that property tells a datacenter folder, a host
            ' folder and a VM folder apart.
            If managedEntityRef.type = "Folder" Then
                properties = GetProperties(managedEntityRef, New String() {"name", "childType", "parent"})
            Else
                properties = GetProperties(managedEntityRef, New String() {"name", "parent"})
            End If
            If Not properties Is Nothing AndAlso properties.Length > 0 Then
                Dim parentRef As Vim25Api.ManagedObjectReference = Nothing
                Dim eType As VEStructureTypes = 0
                Dim dp As Vim25Api.DynamicProperty
                For Each dp In properties
                    ' Both sides are upper-cased, so property names match without regard to case.
                    Select Case dp.name.ToUpper
                        Case "name".ToUpper
                            ref.Name = DirectCast(dp.val, String)
                        Case "childType".ToUpper
                            ' The first recognised child type decides the kind, and Exit For
                            ' leaves only this inner loop over child types. For example, childType
                            ' {"Folder","Datacenter"} gives Datacenter. A folder listing none of
                            ' the three keeps the type from GetVEStructureType.
                            For Each s As String In CType(dp.val, String())
                                Select Case s.ToUpper
                                    Case "Datacenter".ToUpper
                                        ' Determine runtime type based on value of folder.
                                        ref.MyType = VEStructureTypes.Datacenter
                                        Exit For
                                    Case "ComputeResource".ToUpper
                                        ' Determine runtime type based on value of folder.
                                        ref.MyType = VEStructureTypes.ComputeResource
                                        Exit For
                                    ' Folders that hold virtual machines or vApps are both classed
                                    ' as VMFolder.
                                    Case "Virtualmachine".ToUpper, "VirtualApp".ToUpper
                                        ref.MyType = VEStructureTypes.VMFolder
                                        Exit For
                                End Select
                            Next
                        Case "parent".ToUpper
                            ' The recursion runs in the middle of the property loop, so the
                            ' parents are appended after this entry. For example, vm-12 in folder
                            ' group-v3 in datacenter-2 under root group-d1 gives [vm-12, group-v3,
                            ' datacenter-2, group-d1].
                            parentRef = dp.val
                            GetInventoryPathRecursive(path, parentRef)
                    End Select
                Next
            End If
        End If
    End Sub

#End Region

#Region "Private Functions"
    ''' <summary>
    ''' Copies the descriptor field for field into a new GuestOsDefaultConfiguration. The *Specified
    ''' flags carry over whether each optional numeric or boolean value was actually sent by the
    ''' server.
    ''' </summary>
    Private Function InitializeGuestOsDefaults(ByVal guestOsDesc As Vim25Api.GuestOsDescriptor) As GuestOsDefaultConfiguration

        Dim guestOsDefaultConfiguration As New GuestOsDefaultConfiguration()

        guestOsDefaultConfiguration.OsFamilyId = guestOsDesc.family
        guestOsDefaultConfiguration.OsVersionId = guestOsDesc.id
        guestOsDefaultConfiguration.OsDisplayName = guestOsDesc.fullName

        guestOsDefaultConfiguration.ColorDepthRecommended = guestOsDesc.recommendedColorDepth
        guestOsDefaultConfiguration.CPUsSupportedMaximumNumber = guestOsDesc.supportedMaxCPUs
        guestOsDefaultConfiguration.CoresPerSocketSupportedMaximumNumber = guestOsDesc.numSupportedCoresPerSocket
        guestOsDefaultConfiguration.CoresPerSocketSupportedMaximumNumberSpecified = guestOsDesc.numSupportedCoresPerSocketSpecified
        guestOsDefaultConfiguration.PhysicalSocketsSupportedMaximumNumber = guestOsDesc.numSupportedPhysicalSockets
        guestOsDefaultConfiguration.PhysicalSocketsSupportedMaximumNumberSpecified = guestOsDesc.numSupportedPhysicalSocketsSpecified
        guestOsDefaultConfiguration.DiskControllerRecommended = guestOsDesc.recommendedDiskController
        ' The List constructor copies the array into a new list. A Nothing array makes it throw
        ' ArgumentNullException, which reaches the caller. The same holds for the Ethernet card
        ' list below.
        guestOsDefaultConfiguration.DiskControllersSupported = New System.Collections.Generic.List(Of String)(guestOsDesc.supportedDiskControllerList)
        guestOsDefaultConfiguration.SCSIControllerRecommended = guestOsDesc.recommendedSCSIController
        guestOsDefaultConfiguration.DiskSizeRecommended = guestOsDesc.recommendedDiskSizeMB
        guestOsDefaultConfiguration.DiskMaximumNumberSupported = guestOsDesc.supportedNumDisks
        guestOsDefaultConfiguration.EthernetCardRecommended = guestOsDesc.recommendedEthernetCard
        guestOsDefaultConfiguration.EthernetCardsSupported = New System.Collections.Generic.List(Of String)(guestOsDesc.supportedEthernetCard)
        guestOsDefaultConfiguration.MemoryRecommended = guestOsDesc.recommendedMemMB
        guestOsDefaultConfiguration.MemorySupportedMaximum = guestOsDesc.supportedMaxMemMB
        guestOsDefaultConfiguration.MemorySupportedMinimum = guestOsDesc.supportedMinMemMB
        guestOsDefaultConfiguration.SupportsCpuHotAdd = guestOsDesc.supportsCpuHotAdd
        guestOsDefaultConfiguration.SupportsCpuHotAddSpecified = guestOsDesc.supportsCpuHotAddSpecified
        guestOsDefaultConfiguration.SupportsCpuHotRemove = guestOsDesc.supportsCpuHotRemove
        guestOsDefaultConfiguration.SupportsCpuHotRemoveSpecified = guestOsDesc.supportsCpuHotRemoveSpecified
        guestOsDefaultConfiguration.SupportsMemoryHotAdd = guestOsDesc.supportsMemoryHotAdd
        guestOsDefaultConfiguration.SupportsMemoryHotAddSpecified = guestOsDesc.supportsMemoryHotAddSpecified
        guestOsDefaultConfiguration.SupportsSlaveDisk = guestOsDesc.supportsSlaveDisk
        guestOsDefaultConfiguration.SupportsSlaveDiskSpecified = guestOsDesc.supportsSlaveDiskSpecified
        guestOsDefaultConfiguration.SupportsVMI = guestOsDesc.supportsVMI
        guestOsDefaultConfiguration.SupportsVMISpecified = guestOsDesc.supportsVMISpecified
        guestOsDefaultConfiguration.SupportsWakeOnLan = guestOsDesc.supportsWakeOnLan

        Return guestOsDefaultConfiguration

    End Function
#End Region

#Region "Public function for ESX/vCenter 4"
    ''' <summary>
    ''' Finds the guest OS descriptor whose id equals the VM's configured guestId and maps it. The
    ''' descriptors come from the VM's own environment browser, with a fallback to its cluster's or
    ''' compute resource's browser. Returns Nothing when the config, the option set or a matching
    ''' descriptor is missing.
    ''' </summary>
    Public Function GetGuestOsDefaults(ByVal virtualMachine As VirtualMachine) As GuestOsDefaultConfiguration

        Dim guestOsDefaultConfig As GuestOsDefaultConfiguration = Nothing

        ' Get the VM object for its VMConfigInfo.  Get the VM's environment browser for the VMConfigOption for next step.
        Dim objectRef As Vim25Api.ManagedObjectReference = GetManagedObject(virtualMachine.Identifier, VEStructureTypes.VirtualMachine)
        ' Get the configuration for the VM.
        Dim virtualMachineConfigInfo As Vim25Api.VirtualMachineConfigInfo = Nothing
        ' Both properties are fetched in one call, so the VM's config and its environment browser
        ' come from the same read.
        Dim elements() As String = New String() {"environmentBrowser", "config"}
        Dim vmProperties() As Vim25Api.DynamicProperty = GetProperties(objectRef, elements)
        Dim environmentBrowserRef As Vim25Api.ManagedObjectReference = Nothing

        Dim virtualMachineConfigOption As Vim25Api.VirtualMachineConfigOption = Nothing
        ' These names are compared case-sensitively, unlike the upper-cased matching in the
        ' inventory path walk.
        For Each dynamicProperty As Vim25Api.DynamicProperty In vmProperties
            Select Case dynamicProperty.name
                Case "config"
                    virtualMachineConfigInfo = CType(dynamicProperty.val, Vim25Api.VirtualMachineConfigInfo)

                Case "environmentBrowser"
                    environmentBrowserRef = dynamicProperty.val
                    ' No key and no host are passed, so the query is not narrowed to a specific
                    ' option key or host.
                    virtualMachineConfigOption = QueryConfigOption(environmentBrowserRef, vbNullString, Nothing)

            End Select
        Next

        ' The fallback runs only when the VM's own browser gave no option set and the VM records a
        ' cluster identifier.
        If virtualMachineConfigOption Is Nothing AndAlso Not String.IsNullOrEmpty(virtualMachine.ClusterIdentifier) Then
            Dim dynamicProperty As Vim25Api.DynamicProperty = Nothing
            ' For a Cluster, the identifier is tried first as a cluster and then as a plain
            ' ComputeResource. Each lookup's exceptions are swallowed, so a failure just leaves
            ' dynamicProperty as Nothing for the next check.
            If virtualMachine.ClusterType = VEStructureTypes.Cluster Then
                Try
                    dynamicProperty = GetProperty(GetManagedObjectByType(VEStructureTypes.Cluster, virtualMachine.ClusterIdentifier), "environmentBrowser")
                Catch
                End Try
                If dynamicProperty Is Nothing Then
                    Try
                        dynamicProperty = GetProperty(GetManagedObjectByType(VEStructureTypes.ComputeResource, virtualMachine.ClusterIdentifier), "environmentBrowser")
                    Catch
                    End Try
                End If
            Else
                ' For any other ClusterType, the stored type is used as-is, again ignoring lookup
                ' errors.
                Try
                    dynamicProperty = GetProperty(GetManagedObjectByType(virtualMachine.ClusterType, virtualMachine.ClusterIdentifier), "environmentBrowser")
                Catch
                End Try
            End If
            If Not dynamicProperty Is Nothing Then
                Dim objectRef2 As Vim25Api.ManagedObjectReference = DirectCast(dynamicProperty.val, Vim25Api.ManagedObjectReference)
                virtualMachineConfigOption = QueryConfigOption(objectRef2, vbNullString, Nothing)
            End If
        End If

        ' Both pieces are required: guestId comes from the config and the descriptors come from
        ' the option set. The first descriptor with an equal id wins.
        If (Not virtualMachineConfigInfo Is Nothing) And (Not virtualMachineConfigOption Is Nothing) Then
            For Each guestOsDesc As Vim25Api.GuestOsDescriptor In virtualMachineConfigOption.guestOSDescriptor
                If guestOsDesc.id = virtualMachineConfigInfo.guestId Then
                    guestOsDefaultConfig = InitializeGuestOsDefaults(guestOsDesc)
                    Exit For
                End If
            Next guestOsDesc
        End If

        Return guestOsDefaultConfig

    End Function

    ''' <summary>
    ''' Returns one GuestOsDefaultConfiguration for every guest OS descriptor offered by the given
    ''' cluster, compute resource or VM. It returns Nothing for a Nothing argument, for any other
    ''' structure type, or when EsxManagedObjectNotFoundException is raised. Any other exception
    ''' reaches the caller.
    ''' </summary>
    Public Function GetGuestOsDefaultsList(ByVal cluster As VEStructureItem) As List(Of GuestOsDefaultConfiguration)

        Dim guestOsDefaultConfigurationList As List(Of GuestOsDefaultConfiguration) = Nothing

        If Not cluster Is Nothing Then
            Dim objRef As Vim25Api.ManagedObjectReference = GetManagedObject(cluster.Identifier, cluster.MyType)
            ' Only these three types are queried. Other types leave the result as Nothing, not an
            ' empty list.
            If cluster.MyType = VEStructureTypes.Cluster Or _
               cluster.MyType = VEStructureTypes.ComputeResource Or _
               cluster.MyType = VEStructureTypes.VirtualMachine Then

                Try
                    Dim prop As Vim25Api.DynamicProperty = GetProperty(objRef, "environmentBrowser")
                    Dim objBrowserRef As Vim25Api.ManagedObjectReference = prop.val
                    Dim cfgOption As Vim25Api.VirtualMachineConfigOption = QueryConfigOption(objBrowserRef, vbNullString, Nothing)
                    ' The list is created only after QueryConfigOption returns, so a not-found
                    ' failure before this point still yields Nothing.
                    guestOsDefaultConfigurationList = New List(Of GuestOsDefaultConfiguration)
                    For Each gs As Vim25Api.GuestOsDescriptor In cfgOption.guestOSDescriptor
                        guestOsDefaultConfigurationList.Add(InitializeGuestOsDefaults(gs))
                    Next gs
                Catch ex As EsxManagedObjectNotFoundException

                End Try

            End If
        End If

        Return guestOsDefaultConfigurationList

    End Function

    ''' <summary>
    ''' Builds one PropertyCollector request that starts at the host, follows its "datastore" list,
    ''' and then follows each datastore's "parent", collecting Datastore and StoragePod properties.
    ''' The returned sorted list is keyed by object identifier and holds both datastore clusters and
    ''' plain datastores. Each cluster item also lists its member datastores in its own Datastores
    ''' collection.
    ''' </summary>
    Public Overrides Function GetDatastores(ByVal HostIdentifier As String) As System.Collections.Generic.SortedList(Of String, VEStructureItem)

        ' Connects on first use. A failed connection returns Nothing.
        If m_service Is Nothing Then
            If Not Me.ConnectEnvironment Then
                Return Nothing
            End If
        End If

        ' An empty host identifier also returns Nothing, but only after the connection check above
        ' has run.
        If String.IsNullOrEmpty(HostIdentifier) Then Return Nothing

        ' Following code obtains the list of datastores.
        Dim datastoreRecords() As Vim25Api.ObjectContent
        Dim datastoreSummaryPropertySpec As Vim25Api.PropertySpec
        ' TraversalSpec stuff.
        ' Obtain the managed entity reference for the specified host system.
        Dim hostMoRef As New Vim25Api.ManagedObjectReference()
        ' The reference is built directly instead of looked up, so HostIdentifier must be the
        ' host's managed object id value.
        hostMoRef.type = "HostSystem"
        hostMoRef.Value = HostIdentifier
        ' TraversalSpec for datastore storage pod
        Dim datastoreToStoragePod As New Vim25Api.TraversalSpec()
        ' This name is how hostToDatastore's selectSet refers to this spec, so the two strings
        ' must stay equal.
        datastoreToStoragePod.name = "datastoreToStorageCluster"
        datastoreToStoragePod.type = "Datastore"
        datastoreToStoragePod.path = "parent"
        datastoreToStoragePod.skip = False
        datastoreToStoragePod.skipSpecified = True

        ' TraversalSpec for datastore schema
        Dim hostToDatastore As New Vim25Api.TraversalSpec()
        hostToDatastore.name = "hostToDatastore"
        hostToDatastore.type = "HostSystem"
        hostToDatastore.path = "datastore"
        hostToDatastore.skip = False
        hostToDatastore.skipSpecified = True

        ' Create the recursive hostToDatastore -> DatastoreToStoragePod schema traversal
        hostToDatastore.selectSet = New Vim25Api.SelectionSpec() {New Vim25Api.SelectionSpec()}
        hostToDatastore.selectSet(0).name = datastoreToStoragePod.name

        ' Set of property collector properties traversed by the PropertyCollector to retrieve from inventory objects when 
        ' the traversal succeeds. Note that PropertyCollector only retrieves the exposed properties and any subproperties 
        ' specified by this input. So, the FILTER_SPEC should specifiy the properties to retrieve.
        datastoreSummaryPropertySpec = New Vim25Api.PropertySpec()
        datastoreSummaryPropertySpec.type = "Datastore"
        datastoreSummaryPropertySpec.all = False
        ' "parent" is needed in the second pass to attach datastores to their storage pod.
        datastoreSummaryPropertySpec.pathSet = New String() {"summary", "parent"}


        Dim storagePodPropertySpec As New Vim25Api.PropertySpec()
        storagePodPropertySpec.type = "StoragePod"
        storagePodPropertySpec.all = False
        ' childEntity is requested but ignored when the results are read. Membership is taken from
        ' each datastore's parent instead.
        storagePodPropertySpec.pathSet = New String() {"childEntity",
                                                        "summary",
                                                       "podStorageDrsEntry.storageDrsConfig.podConfig"}

        ' Create PropertyFilterSpecs
        Dim objectSpecs As Vim25Api.PropertyFilterSpec()

        Dim propertySpecs As Vim25Api.PropertySpec() = New Vim25Api.PropertySpec() {datastoreSummaryPropertySpec, storagePodPropertySpec}
        Dim dummyResultSpec As New Vim25Api.PropertyFilterSpec()
        dummyResultSpec.propSet = propertySpecs

        dummyResultSpec.objectSet = New Vim25Api.ObjectSpec() {New Vim25Api.ObjectSpec()}
        dummyResultSpec.objectSet(0).obj = hostMoRef
        dummyResultSpec.objectSet(0).skip = False
        ' Both traversal specs are listed on the starting object so the PropertyCollector can
        ' resolve the name reference made in hostToDatastore.
        dummyResultSpec.objectSet(0).selectSet = New Vim25Api.SelectionSpec() {hostToDatastore, datastoreToStoragePod}

        objectSpecs = New Vim25Api.PropertyFilterSpec() {dummyResultSpec}

        ' The returned list. It stays empty, not Nothing, when the retrieval yields no records.
        Dim theDSList As New System.Collections.Generic.SortedList(Of String, VEStructureItem)
        ' Holds only the datastore clusters, keyed by identifier, so the later passes can find a
        ' datastore's pod and fill in its largest free space.
        Dim theDSDictionary As System.Collections.Generic.Dictionary(Of String, VEStructureItem)

        ' Retrieve the datastore information available to this host.
        datastoreRecords = RetrieveProperties(m_sic.propertyCollector, objectSpecs)

        If Not (datastoreRecords Is Nothing) Then
            theDSDictionary = New System.Collections.Generic.Dictionary(Of String, VEStructureItem)
            Dim ds As Vim25Api.ObjectContent
            Dim item As VEStructureItem
            Dim propertyResult As Vim25Api.DynamicProperty
            Dim capFree, capFreeKB, capTotal As Decimal
            Dim name As String
            Dim drsEnabled As String
            Dim objRef As Vim25Api.ManagedObjectReference

            For Each ds In datastoreRecords
                ' First pass: only StoragePods are handled here, so every cluster exists before
                ' any datastore looks up its parent, whatever order the records arrive in.
                If ds.obj.type = "StoragePod" Then
                    item = New VEStructureItem
                    item.VEType = VirtualEnvironmentType.VMware
                    item.MyType = VEStructureTypes.DatastoreCluster
                    item.Properties = New System.Collections.Generic.Dictionary(Of String, Object)
                    item.Datastores = New System.Collections.Generic.SortedList(Of String, VEStructureItem)
                    item.Identifier = ds.obj.Value

                    For Each propertyResult In ds.propSet
                        Select Case propertyResult.name
                            Case "summary"
                                Dim storagePodSummary As Vim25Api.StoragePodSummary = CType(propertyResult.val, Vim25Api.StoragePodSummary)
                                ' The server reports bytes. For example, freeSpace 5368709120
                                ' gives capFreeKB 5242880 and capFree 5.00 after dividing by 1024
                                ' three times, and a capacity of 10737418240 gives 10.00.
                                capFree = CType(storagePodSummary.freeSpace, Decimal)
                                capTotal = CType(storagePodSummary.capacity, Decimal)
                                capFreeKB = 0
                                ' Zero values skip the division and stay 0. capFreeKB is reset to
                                ' 0 for every summary so a value from an earlier pod is not
                                ' reused.
                                If Not capFree = 0 Then
                                    capFreeKB = Decimal.Round((capFree / 1024), 0)
                                    capFree = Decimal.Round((capFree / 1024) / 1024 / 1024, 2)
                                End If
                                If Not capTotal = 0 Then
                                    capTotal = Decimal.Round((capTotal / 1024) / 1024 / 1024, 2)
                                End If
                                ' capFreeKB is already rounded to a whole number, so the Int64
                                ' conversion is exact.
                                item.CapacityFreeInKB = Convert.ToInt64(capFreeKB)
                                item.CapacityFree = capFree
                                item.CapacityTotal = capTotal
                                item.Name = storagePodSummary.name
                                item.Properties.Add(propertyResult.name, storagePodSummary)
                            Case "childEntity"
                                ' Ignore this property
                            Case "podStorageDrsEntry.storageDrsConfig.podConfig"
                                Dim podConfig As Vim25Api.StorageDrsPodConfigInfo = CType(propertyResult.val, Vim25Api.StorageDrsPodConfigInfo)
                                ' DRS state comes only from the pod config. Any value other than
                                ' True below selects the DrsDisabled text.
                                item.IsDRSEnabled = podConfig.enabled
                                item.Properties.Add("podConfig", podConfig)
                        End Select
                    Next propertyResult

                    If item.IsDRSEnabled = True Then
                        drsEnabled = EnvironmentSpecificStrings.GetString("DrsEnabled") ' "On"
                    Else
                        drsEnabled = EnvironmentSpecificStrings.GetString("DrsDisabled") ' "Off"
                    End If

                    ' The literal "{0}" passed as the sixth argument survives this Format as a
                    ' placeholder, so the third pass below can fill in the largest member free
                    ' space by replacing that text.
                    item.DisplayName = String.Format("{0} ({1}, {2}) {3} {4}: {5}; {6} {7}: {8} ({9}) {10}", _
                                                     item.Name, _
                                                     EnvironmentSpecificStrings.GetString("DatastoreCluster"), _
                                                     drsEnabled, _
                                                     EnvironmentSpecificStrings.GetString("FreeSpace"), _
                                                     EnvironmentSpecificStrings.GetString("Largest"), _
                                                     "{0}", _
                                                     EnvironmentSpecificStrings.GetString("FreeSpace"), _
                                                     EnvironmentSpecificStrings.GetString("Total"), _
                                                     item.CapacityFree.ToString(), _
                                                     item.CapacityTotal.ToString(), _
                                                     EnvironmentSpecificStrings.GetString("DatastoreUnit"))
                    ' The cluster goes into both collections: the dictionary for member lookup and
                    ' the largest-free pass, and the returned list.
                    theDSDictionary.Add(item.Identifier, item)
                    theDSList.Add(item.Identifier, item)
                End If
            Next ds

            'Second - loop through the properties for all Datastores to find those that are part of datastore custers.
            For Each ds In datastoreRecords
                ' Second pass: every datastore goes into the returned list. Only those whose
                ' parent is a StoragePod found in the first pass are also added to that pod's
                ' Datastores.
                If ds.obj.type = "Datastore" Then
                    Dim datastoreItem As New VEStructureItem
                    ' Declared with an initializer inside the loop, so it is reset to Nothing for
                    ' each datastore and a previous datastore's pod is never reused.
                    Dim scItem As VEStructureItem = Nothing
                    datastoreItem.VEType = VirtualEnvironmentType.VMware
                    datastoreItem.MyType = VEStructureTypes.Datastore
                    datastoreItem.Properties = New System.Collections.Generic.Dictionary(Of String, Object)
                    datastoreItem.Identifier = ds.obj.Value
                    For Each propertyResult In ds.propSet
                        Select Case propertyResult.name
                            Case "summary"
                                Dim datastoreSummary As Vim25Api.DatastoreSummary = CType(propertyResult.val, Vim25Api.DatastoreSummary)
                                SetDatastoreProperties(datastoreItem, datastoreSummary)
                            Case "parent"
                                objRef = propertyResult.val
                                ' A parent that is an ordinary folder, or a pod not seen in the
                                ' first pass, leaves the datastore without a cluster and without a
                                ' "parent" entry in its Properties.
                                If objRef.type = "StoragePod" _
                                    AndAlso theDSDictionary.ContainsKey(objRef.Value) Then
                                    scItem = theDSDictionary(objRef.Value)
                                    datastoreItem.Properties.Add("parent", objRef)
                                End If
                        End Select
                    Next propertyResult
                    If Not scItem Is Nothing Then scItem.Datastores.Add(datastoreItem.Identifier, datastoreItem)
                    theDSList.Add(datastoreItem.Identifier, datastoreItem)
                End If
            Next ds

            'Third - set CapacityFreeLargest for the DrsGroups.
            For Each dsc As VEStructureItem In theDSDictionary.Values
                ' Third pass: each cluster's largest free space is the maximum CapacityFree of its
                ' members. A cluster with no members keeps 0. For example, members with 1.5 and
                ' 3.25 give 3.25, and that text replaces "{0}" in the display name.
                Dim largest As Decimal = 0
                For Each dsItem As VEStructureItem In dsc.Datastores.Values
                    largest = Math.Max(largest, dsItem.CapacityFree)
                Next
                dsc.CapacityFreeLargest = largest
                dsc.DisplayName = dsc.DisplayName.Replace("{0}", largest.ToString)
            Next
        End If

        Return theDSList

    End Function

    ''' <summary>
    ''' Takes the datacenter-level object for ChildObject, reads its hostFolder's childEntity, and
    ''' uses the first ComputeResource or ClusterComputeResource that has a single-reference
    ''' resourcePool. If that pool's own "resourcePool" value is also a single reference, that
    ''' reference is returned. Otherwise the pool itself is returned. If no child qualifies, the
    ''' result is Nothing.
    ''' </summary>
    Private Function GetDefaultResourcePool(ByVal ChildObject As Vim25Api.ManagedObjectReference) As Vim25Api.ManagedObjectReference

        ' The object returned here must expose "hostFolder". A missing property or a Nothing value
        ' returns Nothing below.
        Dim ESXRootFolder As Vim25Api.ManagedObjectReference = GetObjectVMwareDatacenter(ChildObject)
        Dim mor As Vim25Api.ManagedObjectReference
        Dim moRef As Vim25Api.ManagedObjectReference = Nothing
        Dim dp As Vim25Api.DynamicProperty = GetProperty(ESXRootFolder, "hostFolder")

        If dp Is Nothing OrElse dp.val Is Nothing Then
            Return Nothing
        End If
        dp = GetProperty(dp.val, "childEntity")
        If dp Is Nothing OrElse dp.val Is Nothing Then
            Return Nothing
        End If
        Dim arHosts As System.Array = dp.val

        ' Only direct children of the host folder are examined, in the order the server lists
        ' them. Other entity types are passed over.
        For i As Integer = 0 To arHosts.Length - 1
            mor = CType(arHosts.GetValue(i), Vim25Api.ManagedObjectReference)
            Select Case mor.type
                Case "ComputeResource", "ClusterComputeResource"

                    dp = GetProperty(mor, "resourcePool")
                    If Not dp Is Nothing AndAlso Not dp.val Is Nothing AndAlso TypeOf dp.val Is Vim25Api.ManagedObjectReference Then
                        mor = CType(dp.val, Vim25Api.ManagedObjectReference)
                        dp = GetProperty(mor, "resourcePool")
                        If Not dp Is Nothing AndAlso Not dp.val Is Nothing AndAlso TypeOf dp.val Is Vim25Api.ManagedObjectReference Then
                            Return CType(dp.val, Vim25Api.ManagedObjectReference)
                        End If
                        Return mor
                    End If
            End Select
        Next i

        Return moRef

    End Function
#End Region

#Region "Infrastructure Functions"
    ''' <summary>
    ''' Rebuilds m_lstStructure from the root folder's direct children, turning each one into a
    ''' VEStructureItem tree with GetChildsEntities. Returns Nothing when the connection fails or
    ''' the root folder has no children.
    ''' </summary>
    Public Overrides Function GetEnvironmentInfrastructure() As System.Collections.Generic.SortedList(Of String, VEStructureItem)

        Dim objRef As Vim25Api.ManagedObjectReference
        Dim obj As VEStructureItem
        Dim dp As Vim25Api.DynamicProperty

        If m_service Is Nothing Then
            If Not Me.ConnectEnvironment Then
                Return Nothing
            End If
        End If

        ' The existing list instance is reused, so any caller still holding it sees it cleared and
        ' refilled.
        If m_lstStructure Is Nothing Then
            m_lstStructure = New System.Collections.Generic.SortedList(Of String, VEStructureItem)
        Else
            m_lstStructure.Clear()
        End If

        dp = GetProperty(m_sic.rootFolder, "childEntity")
        ' At this point the shared list has already been cleared, so a Nothing return also leaves
        ' m_lstStructure empty.
        If dp Is Nothing OrElse dp.val Is Nothing Then
            Return Nothing
        End If
        For Each objRef In CType(dp.val, System.Array)
            obj = GetChildsEntities(objRef)
            If Not obj Is Nothing Then
                ' The key is the numeric type followed by the name. For example, type 3 and name
                ' "DC1" give "3DC1", so entries sort by type digits and then by name. Two children
                ' with the same type and name raise ArgumentException from SortedList.Add. The
                ' Clone() result is stored, not obj itself.
                m_lstStructure.Add(String.Concat(CInt(obj.MyType).ToString("d"), obj.Name), CType(obj.Clone(), VEStructureItem))
            End If
        Next

        Return m_lstStructure

    End Function

#End Region

#Region "Public Overrides Functions"
#Region "GetEvents"
    ''' <summary>
    ''' Creates an event history collector filtered by start time and optionally by entity, and
    ''' reads up to 20, 50 or 200 earlier events. Each event becomes a VEEvent keyed 1, 2, 3… in
    ''' read order. The collector is destroyed afterwards. Filter must contain TimeRangeStart and
    ''' ViewType, and also ItemIdentifier and Entities when ItemType is given, or Dictionary.Item
    ''' throws KeyNotFoundException.
    ''' </summary>
    Public Overrides Function GetEvents(Filter As System.Collections.Generic.Dictionary(Of SearchOptions, String)) As System.Collections.Generic.SortedList(Of Integer, VEEvent)

        Dim slEvents As New SortedList(Of Integer, VEEvent)
        Try
            Dim eventCollector As Vim25Api.ManagedObjectReference
            Dim event1 As VEEvent

            If m_service Is Nothing Then
                If Not Me.ConnectEnvironment Then
                    Return Nothing
                End If
            End If

            Dim nEventsToFetch As Integer

            Dim filterSpec As New Vim25Api.EventFilterSpec
            Dim timeFilterSpec As New Vim25Api.EventFilterSpecByTime
            With timeFilterSpec
                .beginTimeSpecified = True
                ' TimeRangeStart is a Windows file time (100-nanosecond ticks) held as text.
                ' FromFileTime turns it into a local DateTime.
                .beginTime = Date.FromFileTime(Convert.ToInt64(Filter.Item(SearchOptions.TimeRangeStart)))
            End With
            filterSpec.time = timeFilterSpec

            If Filter.ContainsKey(SearchOptions.ItemType) Then

                Dim entitySpec As Vim25Api.EventFilterSpecByEntity
                Dim moRef As Vim25Api.ManagedObjectReference
                Dim iType As Integer

                entitySpec = New Vim25Api.EventFilterSpecByEntity
                ' ItemType carries a VEStructureTypes value as an integer string. If the lookup
                ' returns Nothing, no entity filter is applied.
                moRef = GetManagedObjectByType(CType(Convert.ToInt32(Filter.Item(SearchOptions.ItemType)), VEStructureTypes), Filter.Item(SearchOptions.ItemIdentifier))
                If Not moRef Is Nothing Then
                    entitySpec.entity = moRef
                    iType = Convert.ToInt32(Filter.Item(SearchOptions.Entities))
                    Select Case iType
                        ' Entities_OnlyObject limits events to the entity itself. Any other value, including an
                        ' unknown one, takes the whole subtree.
                        Case CInt(SearchOptions.Entities_OnlyObject)
                            ' This point
                            entitySpec.recursion = Vim25Api.EventFilterSpecRecursionOption.self
                        Case Else
                            ' Entire subtree
                            entitySpec.recursion = Vim25Api.EventFilterSpecRecursionOption.all
                    End Select

                    ' The entity filter is applied only for a non-empty reference value. Otherwise
                    ' events for all entities are collected.
                    If entitySpec.entity.Value.Length > 0 Then

                        filterSpec.entity = entitySpec
                    End If
                End If

            End If

            ' The collector is created, reset, read and then destroyed, in that order, all within
            ' this call.
            eventCollector = CreateCollectorForEvents(m_sic.eventManager, filterSpec)
            ResetCollector(eventCollector)

            Dim taskDescription As Vim25Api.TaskDescription = Nothing
            Try
                ' If the task manager's description cannot be read, the error is ignored and task
                ' events keep their raw descriptionId as the description.
                taskDescription = CType(GetProperty(m_sic.taskManager, "description").val, Vim25Api.TaskDescription)
            Catch ex As Exception

            End Try

            ' Maps each task method key to its display label, used below to describe task events.
            Dim dicMethodInfo As New System.Collections.Generic.Dictionary(Of String, String)
            If Not taskDescription Is Nothing Then
                If Not taskDescription.methodInfo Is Nothing Then
                    For Each mi As Vim25Api.ElementDescription In taskDescription.methodInfo
                        dicMethodInfo.Add(mi.key, mi.label)
                    Next mi
                End If
            End If


            Dim rawEvent As Vim25Api.Event

            ' One VEEvent is reused for every event: it is cleared each time, and its Clone()
            ' result, not the object itself, is stored in the list.
            event1 = New VEEvent

            Select Case Convert.ToInt32(Filter.Item(SearchOptions.ViewType))

                ' Counts per filter type: Number_200 fetches 200, Number_50 fetches 50, anything else 20.
                Case SearchOptions.Number_200
                    ' Only those connected to eventManager
                    nEventsToFetch = 200
                Case SearchOptions.Number_50
                    ' Everything from Date of Interest
                    nEventsToFetch = 50
                Case Else
                    ' Most recent
                    nEventsToFetch = 20
            End Select

            ' Keys start at 1 and rise in read order, so the integer-keyed SortedList keeps that
            ' order.
            Dim iEventCounter As Int32 = 1
            For Each rawEvent In ReadPreviousEvents(eventCollector, nEventsToFetch)
                With event1
                    .Clear()
                    .Username = rawEvent.userName
                    .EventDescription = rawEvent.fullFormattedMessage
                    .EventTime = rawEvent.createdTime
                    ' Target is set only for events that carry a VM.
                    If Not rawEvent.vm Is Nothing Then
                        .Target = rawEvent.vm.name ' Returns just the VM name without the [Datastore] path part
                    End If
                    ' For task events, the descriptionId is replaced by its label from the task
                    ' manager when one is known.
                    If TypeOf rawEvent Is Vim25Api.TaskEvent Then
                        ' Process events from VirtualCenter
                        If dicMethodInfo.ContainsKey(CType(rawEvent, Vim25Api.TaskEvent).info.descriptionId) Then
                            .TaskDescription = dicMethodInfo.Item(CType(rawEvent, Vim25Api.TaskEvent).info.descriptionId)
                        Else
                            .TaskDescription = CType(rawEvent, Vim25Api.TaskEvent).info.descriptionId
                        End If
                    End If
                End With
                slEvents.Add(iEventCounter, event1.Clone)
                iEventCounter += 1
            Next
            ' The collector is destroyed only on this success path. An exception thrown earlier
            ' skips it.
            DestroyCollector(eventCollector)
            dicMethodInfo.Clear()

        Catch ex As Exception
            ' Throw without an argument rethrows the original exception with its stack trace
            ' unchanged.
            Throw
        End Try

        Return slEvents

    End Function
#End Region

#End Region
End Class
