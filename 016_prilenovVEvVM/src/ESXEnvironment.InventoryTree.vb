' Builds in-memory trees of VEStructureItem nodes from a vSphere inventory. GetVmAndTemplatesView
' makes one property-collector retrieval that walks folders, datacenters, vApps and resource pools
' from a start object. It indexes the returned object contents by reference value and passes that
' index to AddNestedObjects. AddNestedObjects then recurses over the index, with no further
' retrievals of its own, to attach folders, pools and virtual machines. GetChildsEntities works
' differently: it walks the host and datastore side one object at a time, calling GetProperties
' for each node and recursing into child entities, hosts, resource pools and datastore folders.
' Only GetVmAndTemplatesView checks m_service and reconnects through ConnectEnvironment, so the
' other calls assume an open connection.
Imports VI = Vim25Api

Partial Public Class ESXEnvironment
    Inherits VEConnector

    ''' <summary>
    ''' Returns a root item whose Identifier is the start object's reference value. It returns
    ''' Nothing when the connection fails, when the retrieval yields no array, or when the start
    ''' object is not among the returned objects. PathSet decides which VirtualMachine properties
    ''' are fetched, and so it decides what SetVMProperties later has to work with.
    ''' </summary>
    Private Overloads Function GetVmAndTemplatesView(ByVal StartObject As VEStructureItem, ByVal PathSet() As String) As VEStructureItem

        ' Connects lazily on first use; a failed connection makes the method return Nothing
        ' instead of throwing.
        If m_service Is Nothing Then
            If Not ConnectEnvironment() Then Return Nothing
        End If
        ' The walk starts at the root folder by default. A supplied StartObject replaces it unless
        ' its MyType is NoDisplayChilds, in which case the walk still starts at the root.
        Dim hStartObject As VI.ManagedObjectReference = m_sic.rootFolder
        If Not StartObject Is Nothing AndAlso Not StartObject.MyType = VEStructureTypes.NoDisplayChilds AndAlso Not StartObject.MyType = VEStructureTypes.NoDisplayChilds Then hStartObject = GetManagedObject(StartObject)

        ' dcToVmf follows a datacenter's vmFolder and then hands over to visitFolders, so VM
        ' folders under datacenters are entered. Each selectSet entry holds only a name, which the
        ' collector resolves against the selectionSpec array attached to the object spec below.
        Dim traversalDcToVmFolders As New Vim25Api.TraversalSpec With {
            .name = "dcToVmf",
            .type = "Datacenter",
            .path = "vmFolder",
            .skip = False,
            .skipSpecified = True _
        }
        traversalDcToVmFolders.selectSet = New Vim25Api.SelectionSpec() {New Vim25Api.SelectionSpec()}
        traversalDcToVmFolders.selectSet(0).name = "visitFolders"

        ' vaToVm gets no selectSet, because the VMs of a vApp are leaves where that branch of the
        ' walk ends.
        Dim traversalVaToVMs As New Vim25Api.TraversalSpec With {
            .name = "vaToVm",
            .type = "VirtualApp",
            .path = "vm",
            .skip = False,
            .skipSpecified = True _
        }

        Dim traversalVaToVas As New Vim25Api.TraversalSpec With {
            .name = "vaToVA",
            .type = "VirtualApp",
            .path = "resourcePool",
            .skip = False,
            .skipSpecified = True _
        }
        ' vaToVA and rpToRp list each other and themselves. Because of this, chains of nested
        ' vApps and resource pools in any mix are followed to any depth, and each level's VMs are
        ' reached through vaToVm or rpToVm.
        traversalVaToVas.selectSet = New Vim25Api.SelectionSpec() {New Vim25Api.SelectionSpec(), New Vim25Api.SelectionSpec(), New Vim25Api.SelectionSpec(), New Vim25Api.SelectionSpec()}
        traversalVaToVas.selectSet(0).name = "vaToVA"
        traversalVaToVas.selectSet(1).name = "vaToVm"
        traversalVaToVas.selectSet(2).name = "rpToRp"
        traversalVaToVas.selectSet(3).name = "rpToVm"

        ' Like vaToVm, rpToVm is a leaf step that only collects the VMs of a pool.
        Dim traversalRpToVMs As New Vim25Api.TraversalSpec With {
            .name = "rpToVm",
            .type = "ResourcePool",
            .path = "vm",
            .skip = False,
            .skipSpecified = True _
        }

        Dim traversalRpToRps As New Vim25Api.TraversalSpec With {
            .name = "rpToRp",
            .type = "ResourcePool",
            .path = "resourcePool",
            .skip = False,
            .skipSpecified = True _
        }
        ' This mirrors the vApp spec, so a pool holding a vApp that holds a pool is still fully
        ' walked.
        traversalRpToRps.selectSet = New Vim25Api.SelectionSpec() {New Vim25Api.SelectionSpec(), New Vim25Api.SelectionSpec(), New Vim25Api.SelectionSpec(), New Vim25Api.SelectionSpec()}
        traversalRpToRps.selectSet(0).name = "rpToRp"
        traversalRpToRps.selectSet(1).name = "rpToVm"
        traversalRpToRps.selectSet(2).name = "vaToVA"
        traversalRpToRps.selectSet(3).name = "vaToVm"

        'Top level folder traversal
        Dim traversalVmfFolders As New Vim25Api.TraversalSpec With {
                .name = "visitFolders",
                .type = "Folder",
                .path = "childEntity",
                .skip = False,
                .skipSpecified = True _
            }
        ' visitFolders recurses into sub-folders and branches into every other spec. From the root
        ' folder it therefore reaches datacenters, their VM folders, and any vApps or pools that a
        ' folder lists as children.
        traversalVmfFolders.selectSet = New Vim25Api.SelectionSpec() {New Vim25Api.SelectionSpec(), New Vim25Api.SelectionSpec(), New Vim25Api.SelectionSpec(), New Vim25Api.SelectionSpec(), New Vim25Api.SelectionSpec(), New Vim25Api.SelectionSpec()}
        traversalVmfFolders.selectSet(0).name = "visitFolders"
        traversalVmfFolders.selectSet(1).name = "dcToVmf"
        traversalVmfFolders.selectSet(2).name = "vaToVA"
        traversalVmfFolders.selectSet(3).name = "vaToVm"
        traversalVmfFolders.selectSet(4).name = "rpToRp"
        traversalVmfFolders.selectSet(5).name = "rpToVm"

        ' All six specs must be in this array, because the names in the inner selectSets are
        ' looked up here. A name with no matching spec in this array cannot be followed.
        Dim selectionSpec() As Vim25Api.SelectionSpec = New Vim25Api.SelectionSpec() {traversalVmfFolders, traversalDcToVmFolders, traversalVaToVas, traversalVaToVMs, traversalRpToRps, traversalRpToVMs}

        'Now create the property specifications.....
        'Create a specification to retrieve the name 
        'property for objects of type Folder
        Dim psFolder As New Vim25Api.PropertySpec With {
            .type = "Folder",
            .all = False,
            .pathSet = New String() {"name", "childEntity", "childType"} _
        }

        ' The datacenter's vmFolder is fetched so that AddNestedObjects can use the VM folder's
        ' childEntity as the datacenter's children.
        Dim psDc As New Vim25Api.PropertySpec With {
           .type = "Datacenter",
           .all = False,
           .pathSet = New String() {"name", "vmFolder"} _
        }

        ' VirtualMachine is the only spec whose property list comes from the caller.
        Dim psVm As New Vim25Api.PropertySpec With {
            .type = "VirtualMachine",
            .all = False,
            .pathSet = PathSet
        }

        ' The resourcePool and vm properties of vApps and pools feed the recursion in
        ' AddNestedObjects into nested pools and their VMs.
        Dim psVa As New Vim25Api.PropertySpec With {
            .type = "VirtualApp",
            .all = False,
            .pathSet = New String() {"name", "resourcePool", "vm"}
        }

        Dim psRp As New Vim25Api.PropertySpec With {
            .type = "ResourcePool",
            .all = False,
            .pathSet = New String() {"name", "resourcePool", "vm"}
        }
        Dim propertySpecs() As Vim25Api.PropertySpec = {psVm, psVa, psRp, psFolder, psDc}


        Dim propertyFilterSpec As New Vim25Api.PropertyFilterSpec With {
           .propSet = propertySpecs,
            .objectSet = New Vim25Api.ObjectSpec() {New Vim25Api.ObjectSpec()}
        }
        ' The object spec sets skip to False, so the start object itself comes back in the
        ' results; the lookup of hStartObjectContent below depends on that.
        propertyFilterSpec.objectSet(0).obj = hStartObject
        propertyFilterSpec.objectSet(0).skip = False
        propertyFilterSpec.objectSet(0).selectSet = selectionSpec
        Dim myVmView As VEStructureItem = Nothing

        'Try to retrieve properties from the server
        Dim oOCS() As VI.ObjectContent = RetrieveProperties(m_sic.propertyCollector, {propertyFilterSpec})
        ' If the retrieval gives back Nothing, myVmView stays Nothing and the method returns
        ' Nothing.
        If Not oOCS Is Nothing Then
            'Retrieve properties and create a list of vms (all)
            Dim hStartObjectContent As VI.ObjectContent = Nothing

            ' A single cache instance is passed through the whole recursion and shared by every
            ' SetVMProperties call made while building this view.
            Dim objectCache As New EsxManagedObjectPropertyCache
            Dim objectContentList As SortedList(Of String, VEStructureItem) = New SortedList(Of String, VEStructureItem)
            Dim objectContentDictionary As New Dictionary(Of String, VI.ObjectContent)
            For Each oOC As VI.ObjectContent In oOCS
                ' The dictionary is keyed by reference value alone, not by type. Add throws if two
                ' returned objects share a value, so every returned object needs a distinct value.
                ' The start-object match on the next line checks both type and value.
                objectContentDictionary.Add(oOC.obj.Value, oOC)
                If oOC.obj.type = hStartObject.type AndAlso oOC.obj.Value = hStartObject.Value Then
                    hStartObjectContent = oOC
                End If
            Next
            ' If the start object is missing from the results, no tree is built and Nothing is
            ' returned.
            If Not hStartObjectContent Is Nothing Then

                ' The root gets only Identifier and VEType here. AddNestedObjects fills in Name,
                ' MyType and the children from the indexed content.
                Dim vmsandVApps As New VEStructureItem
                vmsandVApps.Identifier = hStartObject.Value
                vmsandVApps.VEType = VirtualEnvironmentType.VMware
                AddNestedObjects(vmsandVApps, objectContentDictionary, objectCache)
                'copy gathered entities into structure-object....

                myVmView = vmsandVApps

            End If
        End If
        Return myVmView
    End Function

    ''' <summary>
    ''' Fills item from the content indexed under item.Identifier and recursively builds its
    ''' children. Only references present in the dictionary become children, so anything outside the
    ''' retrieved walk is skipped. The dictionary indexer throws KeyNotFoundException for a missing
    ''' key, which is why every recursive call is guarded by ContainsKey. The root is covered by the
    ''' start-object lookup instead.
    ''' </summary>
    Private Sub AddNestedObjects(ByVal item As VEStructureItem, ByVal objectContentDictionary As Dictionary(Of String, VI.ObjectContent), ByVal managedObjectCache As EsxManagedObjectPropertyCache)
        Dim objectContent As VI.ObjectContent = objectContentDictionary(item.Identifier)
        If Not objectContent Is Nothing Then
            Dim childEntityObjects() As VI.ManagedObjectReference = Nothing
            Dim resourcePools() As VI.ManagedObjectReference = Nothing
            Dim vms() As VI.ManagedObjectReference = Nothing

            Dim childTypes() As String = Nothing
            Dim dynProp As VI.DynamicProperty
            ' Names are compared in lower case, so they match regardless of casing. The raw values
            ' are only captured here and are interpreted once the item's type is known.
            For Each dynProp In objectContent.propSet
                Select Case dynProp.name.ToLower
                    Case "name".ToLower
                        item.Name = dynProp.val.ToString
                    Case "resourcePool".ToLower
                        resourcePools = CType(dynProp.val, VI.ManagedObjectReference())
                    Case "vm".ToLower
                        'a vapp or a resource pool contains the vms in the vm property
                        vms = CType(dynProp.val, VI.ManagedObjectReference())
                    Case "childEntity".ToLower
                        childEntityObjects = CType(dynProp.val, VI.ManagedObjectReference())
                    Case "childType".ToLower
                        childTypes = CType(dynProp.val, String())
                    ' For a datacenter, the VM folder's childEntity becomes the child list. The VM
                    ' folder level is flattened away: its contents appear directly under the
                    ' datacenter.
                    Case "vmFolder".ToLower
                        Dim vmFolderObject As VI.ManagedObjectReference = CType(dynProp.val, VI.ManagedObjectReference)
                        If objectContentDictionary.ContainsKey(vmFolderObject.Value) Then
                            Dim vmFolderObjectContent As VI.ObjectContent = objectContentDictionary(vmFolderObject.Value)
                            For Each vmPropFolder As VI.DynamicProperty In vmFolderObjectContent.propSet
                                If vmPropFolder.name.ToLower = "childEntity".ToLower Then
                                    childEntityObjects = CType(vmPropFolder.val, VI.ManagedObjectReference())
                                    Exit For
                                End If
                            Next
                        End If
                End Select
            Next
            ' childTypes stays Nothing for objects that have no childType property, such as pools
            ' and datacenters.
            item.MyType = GetVEStructureType(objectContent.obj, childTypes)
            ' Select Case runs only the first matching Case. A VMFolder item is handled here, so
            ' the later Case that also names VMFolder is in effect reached by ResourcePool items.
            Select Case item.MyType
                Case VEStructureTypes.Datacenter, VEStructureTypes.VMFolder, VEStructureTypes.DataCenterFolder
                    If Not childEntityObjects Is Nothing Then
                        For Each child As VI.ManagedObjectReference In childEntityObjects
                            If objectContentDictionary.ContainsKey(child.Value) Then
                                Dim childContent As VI.ObjectContent = objectContentDictionary(child.Value)
                                ' VM children are built by SetVMProperties from the
                                ' already-retrieved propSet. Each is wrapped in a
                                ' VirtualMachine-typed item, filed in VMsAndTemplates under the VM
                                ' identifier, and keeps the VirtualMachine object under
                                ' Properties("VirtualMachine").
                                If child.type.ToLower = "VirtualMachine".ToLower Then
                                    'add the vm to the item
                                    Dim vm As VirtualMachine = SetVMProperties(child.Value, childContent.propSet, ObjectTypes.VirtualMachines, managedObjectCache, False)
                                    Dim childItem As New VEStructureItem With {.VEType = VirtualEnvironmentType.VMware, .Identifier = vm.Identifier, .Name = vm.Name, .MyType = VEStructureTypes.VirtualMachine, .Networks = New SortedList(Of String, VEStructureItem), .Properties = New Dictionary(Of String, Object)}
                                    childItem.Properties.Add("VirtualMachine", vm)
                                    If item.VMsAndTemplates Is Nothing Then item.VMsAndTemplates = New SortedList(Of String, VEStructureItem)
                                    item.VMsAndTemplates.Add(childItem.Identifier, childItem)

                                ElseIf child.type.ToLower = "VirtualApp".ToLower OrElse child.type.ToLower = "ResourcePool".ToLower Then
                                    ' The child is recursed before it is filed, so its MyType and
                                    ' Name are set by the time they form its key.
                                    Dim childItem As New VEStructureItem With {.Identifier = child.Value, .VEType = VirtualEnvironmentType.VMware}
                                    AddNestedObjects(childItem, objectContentDictionary, managedObjectCache)
                                    'add group to item
                                    If item.Childs Is Nothing Then item.Childs = New SortedList(Of String, VEStructureItem)
                                    ' The Childs key is the enum's numeric value as decimal digits
                                    ' followed by the name. For example, a type value of 4 and the
                                    ' name "Prod" give "4Prod". Children therefore sort by type
                                    ' number first and then by name, and two siblings with the
                                    ' same type and name make Add throw ArgumentException.
                                    ' VAppsAndResPools is keyed by identifier instead.
                                    item.Childs.Add(childItem.MyType.ToString("d") & childItem.Name, childItem)
                                    If item.VAppsAndResPools Is Nothing Then item.VAppsAndResPools = New SortedList(Of String, VEStructureItem)
                                    item.VAppsAndResPools.Add(childItem.Identifier, childItem)
                                Else
                                    ' Every child that is neither a VM nor a vApp or pool is
                                    ' recursed the same way and recorded in Childs and in
                                    ' VMFolders.
                                    Dim childItem As New VEStructureItem With {.Identifier = child.Value, .VEType = VirtualEnvironmentType.VMware}
                                    AddNestedObjects(childItem, objectContentDictionary, managedObjectCache)
                                    'add group to item
                                    If item.Childs Is Nothing Then item.Childs = New SortedList(Of String, VEStructureItem)
                                    item.Childs.Add(childItem.MyType.ToString("d") & childItem.Name, childItem)
                                    If item.VMFolders Is Nothing Then item.VMFolders = New SortedList(Of String, VEStructureItem)
                                    item.VMFolders.Add(childItem.Identifier, childItem)
                                End If

                            End If
                        Next
                    End If
                ' Processes a pool's nested pools and then the VMs listed directly on it, using
                ' the same keys and lists as the folder branch.
                Case VEStructureTypes.VMFolder, VEStructureTypes.ResourcePool
                    If Not resourcePools Is Nothing Then
                        For Each resPool As VI.ManagedObjectReference In resourcePools
                            If objectContentDictionary.ContainsKey(resPool.Value) Then
                                Dim childItem As New VEStructureItem With {.Identifier = resPool.Value, .VEType = VirtualEnvironmentType.VMware}
                                AddNestedObjects(childItem, objectContentDictionary, managedObjectCache)
                                'add group to item
                                If item.Childs Is Nothing Then item.Childs = New SortedList(Of String, VEStructureItem)
                                item.Childs.Add(childItem.MyType.ToString("d") & childItem.Name, childItem)
                                If item.VAppsAndResPools Is Nothing Then item.VAppsAndResPools = New SortedList(Of String, VEStructureItem)
                                item.VAppsAndResPools.Add(childItem.Identifier, childItem)

                            End If
                        Next
                    End If
                    'a resource pool contains also vms
                    If Not vms Is Nothing Then
                        ' Each VM is built exactly as in the folder branch, including the shared
                        ' cache.
                        For Each vm As VI.ManagedObjectReference In vms
                            If objectContentDictionary.ContainsKey(vm.Value) Then
                                Dim childContent As VI.ObjectContent = objectContentDictionary(vm.Value)
                                Dim myVM As VirtualMachine = SetVMProperties(vm.Value, childContent.propSet, ObjectTypes.VirtualMachines, managedObjectCache, False)
                                Dim childItem As New VEStructureItem With {.VEType = VirtualEnvironmentType.VMware, .Identifier = myVM.Identifier, .Name = myVM.Name, .MyType = VEStructureTypes.VirtualMachine, .Networks = New SortedList(Of String, VEStructureItem), .Properties = New Dictionary(Of String, Object)}
                                childItem.Properties.Add("VirtualMachine", myVM)
                                If item.VMsAndTemplates Is Nothing Then item.VMsAndTemplates = New SortedList(Of String, VEStructureItem)
                                item.VMsAndTemplates.Add(childItem.Identifier, childItem)
                            End If
                        Next
                    End If

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Builds a host and datastore tree rooted at objEntity. Unlike AddNestedObjects, it fetches
    ''' each node's properties from the server with GetProperties and recurses into each child. It
    ''' returns Nothing for types it does not handle, and every caller skips Nothing children.
    ''' </summary>
    Private Function GetChildsEntities(ByVal objEntity As VI.ManagedObjectReference) As VEStructureItem
        Dim folderGroup As New VEStructureItem
        Dim dsChilds() As VI.DynamicProperty = Nothing
        ' The default list holds only the name; it is used by HostSystem and Datastore, which end
        ' up as name-only nodes.
        Dim sPropers() As String = New String() {"name"}
        folderGroup.VEType = VirtualEnvironmentType.VMware
        folderGroup.Identifier = objEntity.Value
        Select Case objEntity.type
            Case "Datacenter"
                sPropers = New String() {"name", "hostFolder", "datastoreFolder"}
                folderGroup.MyType = VEStructureTypes.Datacenter
            Case "Folder"
                sPropers = New String() {"name", "childEntity", "childType"}
                ' A folder starts as HostFolder and is refined from its childType in the loop
                ' below.
                folderGroup.MyType = VEStructureTypes.HostFolder
            Case "ClusterComputeResource"
                ' environmentBrowser is requested so the node can carry guest OS defaults. host
                ' yields HostSystem children, and resourcePool yields a single root pool.
                sPropers = New String() {"name", "host", "resourcePool", "environmentBrowser"}

                folderGroup.MyType = VEStructureTypes.Cluster
            Case "ComputeResource"
                'standalone host doesn´t have an vmFolder or childEntity like a cluster
                sPropers = New String() {"name", "host", "resourcePool", "environmentBrowser"}

                folderGroup.MyType = VEStructureTypes.HostSystem
            Case "ResourcePool"
                sPropers = New String() {"name", "resourcePool"}

                folderGroup.MyType = VEStructureTypes.ResourcePool
            Case "HostSystem"
                'not in the moment....
                folderGroup.MyType = VEStructureTypes.HostSystem
            Case "StoragePod"
                ' The dotted path fetches the nested pod configuration directly as one property.
                sPropers = New String() {"name", "childEntity", "childType", "summary", "podStorageDrsEntry.storageDrsConfig.podConfig"}

                folderGroup.MyType = VEStructureTypes.DatastoreCluster
                'not in the moment....
            Case "Datastore"
                folderGroup.MyType = VEStructureTypes.Datastore
            Case Else
                ' An unhandled type produces an audible beep and Nothing.
                Console.Beep()
                Return Nothing

        End Select

        Dim propertysubfolder() As VI.DynamicProperty = Nothing

        ' A datacenter's children are read from its folders rather than from the datacenter
        ' itself. The hostFolder's childEntity goes into propertysubfolder and the
        ' datastoreFolder's childEntity goes into dsChilds. Since only childEntity is requested
        ' from those folders, the datacenter keeps its own name and Datacenter type.
        If folderGroup.MyType = VEStructureTypes.Datacenter Then
            Dim tmpPropSet() As VI.DynamicProperty = GetProperties(objEntity, sPropers)
            For Each propfolder As VI.DynamicProperty In tmpPropSet
                Select Case propfolder.name
                    Case "name"
                        folderGroup.Name = propfolder.val.ToString
                    Case "hostFolder"
                        'Get childentrys of hostFolder 
                        propertysubfolder = GetProperties(CType(propfolder.val, VI.ManagedObjectReference), New String() {"childEntity"})
                    Case "datastoreFolder"
                        dsChilds = GetProperties(CType(propfolder.val, VI.ManagedObjectReference), New String() {"childEntity"})
                End Select
            Next
        Else
            propertysubfolder = GetProperties(objEntity, sPropers)
        End If
        Dim childfolder As VEStructureItem = Nothing
        Dim sChildes() As String
        ' Interprets the node's own properties, or for a datacenter the host folder's childEntity.
        For Each propfolder As VI.DynamicProperty In propertysubfolder
            Select Case propfolder.name
                Case "name" 'possible except for a datacenter....
                    folderGroup.Name = propfolder.val.ToString
                Case "childType"
                    'Type can be not set here....
                    sChildes = CType(propfolder.val, String())
                    ' The type is refined only while it is still HostFolder. The first childType
                    ' entry that matches a case decides, compared without regard to case. For
                    ' example, {"Folder", "Datacenter"} skips "Folder" and settles on
                    ' DataCenterFolder.
                    If folderGroup.MyType = VEStructureTypes.HostFolder Then
                        For Each sType As String In sChildes
                            Select Case sType.ToUpper
                                Case "Datacenter".ToUpper
                                    folderGroup.MyType = VEStructureTypes.DataCenterFolder
                                    Exit For
                                Case "ComputeResource".ToUpper
                                    folderGroup.MyType = VEStructureTypes.HostFolder
                                    Exit For
                                Case "Virtualmachine".ToUpper, "VirtualApp".ToUpper
                                    folderGroup.MyType = VEStructureTypes.VMFolder
                                    Exit For
                                Case "Datastore".ToUpper, "StoragePod".ToUpper
                                    folderGroup.MyType = VEStructureTypes.DatastoreFolder
                                    Exit For

                            End Select
                        Next
                    End If
                Case "resourcePool"
                    ' On a resource pool, resourcePool is an array of child pools, and each one is
                    ' recursed and added to Childs.
                    If folderGroup.MyType = VEStructureTypes.ResourcePool Then
                        For Each rPobj As VI.ManagedObjectReference In CType(propfolder.val, VI.ManagedObjectReference())
                            Dim myChild = GetChildsEntities(rPobj)
                            If Not myChild Is Nothing Then
                                'Folderstyle 
                                If folderGroup.Childs Is Nothing Then folderGroup.Childs = New SortedList(Of String, VEStructureItem)

                                folderGroup.Childs.Add(myChild.MyType.ToString("d") & myChild.Name, CType(myChild.Clone, VEStructureItem))
                            End If

                        Next
                    Else
                        ' On a cluster or standalone compute resource, resourcePool is a single
                        ' root-pool reference. It is wrapped in a ResourcePool item, with two
                        ' extra GetProperty calls to fetch its name and child pools. The name gets
                        ' an "rp" suffix, so "Resources" becomes "Resourcesrp". The item is kept
                        ' in childfolder and added after all loops.
                        Dim resPoolGroup As New VEStructureItem
                        With resPoolGroup
                            .VEType = VirtualEnvironmentType.VMware
                            .MyType = VEStructureTypes.ResourcePool
                            .Identifier = CType(propfolder.val, VI.ManagedObjectReference).Value
                            Dim nameProp As VI.DynamicProperty = GetProperty(CType(propfolder.val, VI.ManagedObjectReference), "name")
                            .Name = nameProp.val.ToString & "rp"
                            nameProp = Nothing
                            For Each rPobj As VI.ManagedObjectReference In CType(GetProperty(CType(propfolder.val, VI.ManagedObjectReference), "resourcePool").val, VI.ManagedObjectReference())
                                Dim myChild = GetChildsEntities(rPobj)
                                If Not myChild Is Nothing Then
                                    'Folderstyle 
                                    If .Childs Is Nothing Then .Childs = New SortedList(Of String, VEStructureItem)
                                    .Childs.Add(myChild.MyType.ToString("d") & myChild.Name, CType(myChild.Clone, VEStructureItem))
                                End If
                            Next
                        End With
                        childfolder = resPoolGroup
                    End If
                ' A folder's or pod's childEntity and a cluster's host list are handled alike.
                ' Hosts resolve through the HostSystem case into name-only nodes.
                Case "childEntity", "host"
                    For Each newchildEntity As VI.ManagedObjectReference In CType(propfolder.val, VI.ManagedObjectReference())
                        Dim myChild = GetChildsEntities(newchildEntity)
                        If Not myChild Is Nothing Then
                            'Folderstyle 
                            If folderGroup.Childs Is Nothing Then folderGroup.Childs = New SortedList(Of String, VEStructureItem)

                            folderGroup.Childs.Add(myChild.MyType.ToString("d") & myChild.Name, CType(myChild.Clone, VEStructureItem))
                        End If
                    Next
                ' QueryConfigOption is called with no key and no host. Every guest descriptor it
                ' returns is converted through InitializeGuestOsDefaults, and the resulting list
                ' is stored under "GuestOsDefaults".
                Case "environmentBrowser"
                    'add defaultguestinfo

                    Dim hBrowser As VI.ManagedObjectReference = CType(propfolder.val, VI.ManagedObjectReference)
                    Dim rets As VI.VirtualMachineConfigOption = QueryConfigOption(hBrowser, Nothing, Nothing)
                    Dim hostSupportedGuests() As VI.GuestOsDescriptor = rets.guestOSDescriptor
                    Dim guestOsSettings As New List(Of GuestOsDefaultConfiguration)
                    For Each guest As VI.GuestOsDescriptor In hostSupportedGuests
                        guestOsSettings.Add(InitializeGuestOsDefaults(guest))
                    Next
                    If folderGroup.Properties Is Nothing Then folderGroup.Properties = New Dictionary(Of String, Object)
                    folderGroup.Properties.Add("GuestOsDefaults", guestOsSettings)

                ' Pod summary and pod configuration are stored under fixed keys. Properties.Add
                ' would throw if a key were added twice to the same node.
                Case "summary"
                    If folderGroup.Properties Is Nothing Then folderGroup.Properties = New Dictionary(Of String, Object)
                    folderGroup.Properties.Add("summary", CType(propfolder.val, VI.StoragePodSummary))
                Case "podStorageDrsEntry.storageDrsConfig.podConfig"
                    If folderGroup.Properties Is Nothing Then folderGroup.Properties = New Dictionary(Of String, Object)
                    folderGroup.Properties.Add("podConfig", CType(propfolder.val, VI.StorageDrsPodConfigInfo))

            End Select
        Next
        Dim sdsChilds As String()
        ' Only a datacenter sets dsChilds. Datastore-side children go into Datastores rather than
        ' Childs, using the same type-number-plus-name keys. Only childEntity was requested, so
        ' that branch is the one that fills Datastores.
        If Not dsChilds Is Nothing Then

            For Each propfolder As VI.DynamicProperty In dsChilds
                Select Case propfolder.name
                    Case "name" 'possible except for a datacenter....
                        folderGroup.Name = propfolder.val.ToString
                    Case "childType"
                        'Type can be not set here....
                        sdsChilds = CType(propfolder.val, String())
                        For Each sType As String In sdsChilds
                            Select Case sType.ToUpper
                                Case "Datacenter".ToUpper
                                    folderGroup.MyType = VEStructureTypes.DataCenterFolder
                                    Exit For
                                Case "ComputeResource".ToUpper
                                    folderGroup.MyType = VEStructureTypes.HostFolder
                                    Exit For
                                Case "Virtualmachine".ToUpper, "VirtualApp".ToUpper
                                    folderGroup.MyType = VEStructureTypes.VMFolder
                                    Exit For
                                Case "Datastore".ToUpper, "StoragePod".ToUpper
                                    folderGroup.MyType = VEStructureTypes.DatastoreFolder
                                    Exit For

                            End Select
                        Next
                    Case "childEntity"
                        For Each newchildEntity As VI.ManagedObjectReference In CType(propfolder.val, VI.ManagedObjectReference())
                            Dim myChild = GetChildsEntities(newchildEntity)
                            If Not myChild Is Nothing Then
                                'Folderstyle 
                                If folderGroup.Datastores Is Nothing Then folderGroup.Datastores = New SortedList(Of String, VEStructureItem)

                                folderGroup.Datastores.Add(myChild.MyType.ToString("d") & myChild.Name, CType(myChild.Clone, VEStructureItem))
                            End If
                        Next

                End Select
            Next
        End If

        ' The root-pool item built for a cluster or compute resource is added last, without Clone,
        ' under the same type-number-plus-name key.
        If Not childfolder Is Nothing Then
            If folderGroup.Childs Is Nothing Then folderGroup.Childs = New SortedList(Of String, VEStructureItem)
            folderGroup.Childs.Add(childfolder.MyType.ToString("d") & childfolder.Name, childfolder)

        End If
        Return folderGroup
    End Function


End Class
