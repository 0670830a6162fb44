Option Strict On
Option Explicit On

Namespace My.Resources
Partial Class MSHStringResources

    '''<summary>
    '''  Looks up a localized string similar to The specified source port classification already exists..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22037() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22037", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified source port classification does not exist..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22038() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22038", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified port classification cannot be added to a set.  Compatibility test was scheduled..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22039() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22039", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The next state in the network task cannot be executed in the current state of the task..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2204() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2204", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified virtual port profile cannot be added to a set.  Compatibility test was scheduled..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22040() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22040", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified task does not exist..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22041() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22041", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The maximum number of states has been exceeded for the task state machine..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22042() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22042", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified profile does not exist or is being used and cannot be modified..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22043() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22043", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The task os instane group does not exist..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22044() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22044", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified task instance is already being used by another task..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22045() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22045", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified server connection is not part of the subtask..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22046() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22046", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to A duplicate transition state was found..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22047() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22047", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified host network adapter is already assigned to a logical switch..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22048() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22048", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified host network adapter is already assigned to an uplink port profile set..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22049() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22049", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified logical switch name already exists..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2205() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2205", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified host network adapter is not assigned to a logical switch..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22050() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22050", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Network virtualization is not allowed for the specified logical switch..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22051() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22051", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Extensions cannot be revoked on the host because it is in use on the specified logical switch..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22052() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22052", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified uplink port profile name already exists..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22053() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22053", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified uplink port does not exist..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22054() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22054", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified virtual switch profile name already exists..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22055() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22055", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified uplink port profile does not exist..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22056() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22056", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified virtual switch profile does not exist..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22057() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22057", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified change list is not valid..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22058() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22058", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string.
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2206() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2206", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The end mac address is invalid..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22060() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22060", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified switch port pool setting is already associated with the Vm network VNI..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22061() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22061", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified host is not responding..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2207() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2207", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified host operating system is not supported..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2208() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2208", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The credentials supplied had insufficient permission to connect to the host..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2209() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2209", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified user is not authorized to perform the action..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_221() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_221", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The Virtual Guest Management service is unable to download the required update from Windows Update.  
    '''  
    '''Make sure the file located at %{file_path} can be downloaded by visiting Windows Update in a browser window on the server%{server_name}. 
    '''  
    '''If you are unable to access Windows Update using a browser window on the server, you may need a new DHCP lease so it can properly connect to the update server. To refresh the DHCP lease, go to the command line and run ‘ipconfig /renew’ and then try to update the server again..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2210() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2210", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The Virtual Guest Management Service (vmguestd) did not report progress for more than 15 minutes.
    '''  
    '''Try the update again and make sure Windows Update functions properly on the server by visiting Windows Update in a browser window on the server. 
    '''  
    '''If you are unable to access Windows Update or if Windows Update has a failure during the update you may need a new DHCP lease so it can properly connect to the update server.  To refresh the DHCP lease, go to the command line and run ‘ipconfig /renew’ and then run ‘ipconfig /registerdns’.  Also, make sure that the Background Intellig [rest of string was truncated]&quot;;.
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2211() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2211", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Unable to retrieve driver information from updates available..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2212() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2212", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified componant of OVAL mapping file is missing..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2213() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2213", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified OVAL mapping definition ID or the update type ID is null or empty..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2214() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2214", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Package GUID is already in use, please select a different package..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2215() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2215", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Architecture and Operating System of package does not match the server..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2216() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2216", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified OMF XML path does not exist or insufficient permissions to access the file..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2217() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2217", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified update package path does not exist or insufficient permissions to access the file..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2218() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2218", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified catalog XML element is not found in the target file..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2219() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2219", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Failed to store temporary information about drivers added to packages..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_222() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_222", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified catalog file path does not exist or insufficient permissions to access the path..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2220() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2220", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified operating system is not supported..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2221() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2221", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified GUID belongs to either a superseded update, rollup or a software package that has been added to the baseline and cannot be removed..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2222() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2222", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified software package is not scheduled for update action on the host..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_2223() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_2223", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to This action is not allowed under the current update scope..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_223() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_223", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to This action is not allowed on the selected update server..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_224() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_224", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to An update file (CAB) must be specified when adding software packages to Virtual Machine Manager..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_225() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_225", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified action is not allowed for a virtual machine with a network adapter in passthrough mode or deprecated virtual switch bonding mode..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22501() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22501", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified host port could not be deleted because it is linked to a physical device..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22502() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22502", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified remote share is not recognized. For more information on supported file servers, see the product documentation..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22503() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22503", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Virtual Machine Manager cannot obtain the provider information necessary to use the file server..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22504() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22504", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified file server is not in a running state..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22505() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22505", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified file share is in maintenance mode and may not be allocated for virtual machine storage..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22506() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22506", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The file share is now in maintenance mode and will not be available for allocation until it is out of maintenance mode..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22507() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22507", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The file server is not available to Virtual Machine Manager..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22508() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22508", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The data could not be written, because it is not in the correct format..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22509() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22509", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The file server that is attached to the host group that contains the container server is not part of the infrastructure scope. Therefore, the file share cannot be added..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22510() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22510", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified IP subnet is already defined in the file server..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22511() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22511", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified file server share already exists. It may have previously been under Virtual Machine Manager management..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22512() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22512", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified file server is already managed by Virtual Machine Manager..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22513() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22513", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified file share is already managed by Virtual Machine Manager..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22514() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22514", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to There is a resource conflict when applying changes to one or more of the related file servers..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22515() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22515", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to This action is not allowed for a virtual machine that is configured to use a host network adapter opted-in for Service Fabric monitoring..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22516() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22516", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to This action is not allowed for a host network adapter that is opted-in for Service Fabric monitoring..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22517() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22517", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to This action is not allowed for a logical switch that contains a port classification uplink..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22518() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22518", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The network extension manager can not initiliaze the extension manager plugin because this condition is not handled..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22519() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22519", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified extension can not be in the appropriate state..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22520() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22520", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified operation can not be completed based on the association state of the extension with the logical switch and the protocol extension..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22521() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22521", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified cluster does not contain any virtual PCI Express (PCIe) resources available for deallocation..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22522() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22522", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified host does not contain any virtual PCI Express (PCIe) resources available for deallocation..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22523() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22523", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified virtual PCI Express (PCIe) resource is still allocated to the specified virtual machine..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22524() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22524", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified virtual PCI Express (PCIe)  bus does not exist on the virtual machine..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22525() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22525", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified virtual PCI Express (PCIe) resource is unavailable for administrative tasks..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22526() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22526", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The converge host is not used in a logical switch..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22527() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22527", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The converge host is not part of a management trunk..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22528() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22528", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The switch embedded team does not exist..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22529() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22529", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Adding a physical adapter to the switch embedded team is improper..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22530() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22530", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The physical adapter is already a member of the switch embedded team..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22531() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22531", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The switch embedded team already exists..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22532() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22532", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified port profile does not exist..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22533() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22533", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified port profile already exists..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22534() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22534", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The trunk host vNIC does not exist..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22535() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22535", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The converge host is in a disabled state..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22536() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22536", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The converge host is configured to use a teamed host logical network adapter or a converged logical network in Virtual Machine Manager (VMM)..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22537() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22537", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The physical adapter is not compatible with the teaming mode of the switch embedded team. Virtual Machine Manager attempted to correct this by changing the standby state of the physical network adapter, but was unable to identify its virtual port flag..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22538() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22538", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The profile settings are not consistent. Selected profiles must inherit from the same upstream profiles..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22539() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22539", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The trunk host vNIC is not a member of any bound cluster..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22540() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22540", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified path is not in a valid UNC path. Check the path and try again..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22541() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22541", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified path cannot be added because it is a subpath of an existing path in the file server. Try specifying a file path that does not include the parent share or path..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22542() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22542", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified virtual machine has one or more managed checkpoints..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22543() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22543", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The default port profile already exists..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22544() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22544", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Specifies that the object is not in a valid state. This error most often occurs when there is an invalid or missing proxy setting for Windows Update on the WSUS Server..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22545() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22545", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Virtual Machine Manager does not support shared virtual hard disks on standalone hosts..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22546() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22546", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified action is not allowed on a shared virtual hard disk on standalone hosts..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22547() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22547", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The group policy software removal configuration for the computer cause Virtual Machine Manager (VMM) does not process the action..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22548() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22548", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified offline extension package is already imported..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22549() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22549", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified offline extension package cannot be imported to this library server..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22550() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22550", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to All members of a standalone host cluster will remain in maintenance mode as Virtual Machine Manager does not have all the distributed control path information for a standalone host cluster..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22551() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22551", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The referred conversion file server is not under Virtual Machine Manager (VMM) management..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22552() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22552", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified file server is not a valid conversion source..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22553() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22553", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified job was created when Virtual Machine Manager was running in a different configuration and the action cannot be completed..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22554() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22554", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified operating system role was not configured for Windows Server Update Services..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22555() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22555", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Failed to add the specified update server due to an invalid certificate..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22556() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22556", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified agent is not responding..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22557() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22557", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The supplied email address is not valid..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22558() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22558", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified Secure Sockets Layter (SSL) port is not valid..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22559() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22559", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to An email address is required because the options configured for Windows Server Update Services Southbound Server required the notification of an administrator email address..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22560() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22560", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The agent is compatible with a shared virtual hard disk but disk issues were detected..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22561() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22561", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Service Principal Name must be configured in auto for this setting..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22562() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22562", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The converge host IP address is already configured for the converge host..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22563() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22563", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Cannot add duplicate logical network to the host group..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22564() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22564", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The converge host is configured for use with the specified resource. A resource cannot be marked as excluded without first removing that resource from the host..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22565() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22565", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The converge host is currently configured to use the reserved host adapter name..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22566() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22566", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The underlying host is configured for use by object or resource. A resource cannot be configured for exclusion without first removing that object from the host..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22567() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22567", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The host has a Bosm mode configured as server as switch..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22568() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22568", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The Converge Host cluster/group is already created with duplicate host..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22569() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22569", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The converge host cluster/group creation failed..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22570() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22570", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The physical host port could not be deleted because it is present in the sticky port cache..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22571() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22571", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The converge host is configured with a Customer adapter name..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22572() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22572", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The converge host is configured with a deployed and configured state..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22573() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22573", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Failed to find the specified host in the convergein cluster..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22574() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22574", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified adapter is already configured to use the logical network..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22575() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22575", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The host is already configured as a virtual machine or service template. Therefore, it cannot be configured as a network controller. You will first need to delete the host from the templates and then configure it as network controller and try again..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22576() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22576", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified host group is already associated with a Network Controller cluster..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22577() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22577", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified host is not associated with a network controller in Virtual Machine Manager..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22578() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22578", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The physical port and the duplicate physical port are associated with the same network device. Consequently, they cannot be added to the same port profile set..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22579() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22579", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Invalid display category name in the action..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22580() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22580", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Invalid e-mail address in the email action..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22581() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22581", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Invalid email action. Either e-mail recipients or subject has to be entered for the e-mail action to be saved..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22582() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22582", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Duplicate category name added to the alert action..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22583() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22583", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to A hardware firewall rule with the same protocol, port and scope already exists. Delete the corresponding rule before creating it..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22584() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22584", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified firewall configuration is not found..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22585() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22585", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Default portal request URL is already used for web portal..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22586() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22586", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Host pre-requisites check failed on the computer..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22587() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22587", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The update packages do not support Windows Server Failover Cluster..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22588() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22588", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The Update feedback service rejected the request..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22589() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22589", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to  Network controller is not available. Please add a network controller..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22590() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22590", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The host in maintenance mode has pending updates, Please try again after the maintenance mode is exited..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22591() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22591", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Number of provisioned disks has exceeded the threshold specified in your billing contract..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22592() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22592", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to There is no turn key appliance license left..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22593() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22593", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The system center opalis service can not contact the management server..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22594() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22594", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The system center opalis integration pack is not found..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22595() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22595", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to You have reached the maximum number of service templates allowed, Please delete one and try again..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22596() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22596", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The catalog update for the distributed OMF failed..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22597() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22597", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The switch type deployed  is different from the switch type requested..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22598() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22598", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The template is present on a previous version of the library share. You cannot make more recent changes to older versions. Have your changes on the latest version of the resource. Upgrade your library share to continue making changes. .
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22599() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22599", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The instance does not exist..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_226() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_226", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Cannot complete the action..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22600() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22600", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The host is not in maintenance mode. The migration of templates can not be performed if the host is not in maintenance mode..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22601() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22601", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The scope can not be scheduled across a hyper-V host cluster node and library update tasks..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22602() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22602", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The scope can not be scheduled across a hyper-V host cluster node and host update tasks..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22603() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22603", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified operation is not supported by agent version..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22604() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22604", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Template configuration level does not match the host credential impersonation level..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22605() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22605", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified operation is not allowed for a virtual machine that is primary or secondary VM replication..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22606() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22606", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified operation is not allowed on shared store host..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22607() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22607", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified operation is not allowed on switch embedded team..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22608() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22608", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Specified report is empty..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22609() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22609", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Starting a new job requires resources that are exclusively being used by another job..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22610() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22610", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to This action is not allowed in the current state of the object..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22611() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22611", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to This action is not allowed in the current state of the server side update request..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22612() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22612", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The name of the report already exists. Type a unique report name and then try again..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22613() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22613", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The request cannot be performed as the passed in checksum validation failed..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22616() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22616", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to &quot;The request cannot be performed as the associated CSV resources are not sufficient.&quot;.
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22617() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22617", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The request cannot be performed as the associated high availability virtual machine resources are not sufficient..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22618() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22618", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified name for the security group must be unique..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22619() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22619", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Only standalone hosts can be plugged into a cluster..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22620() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22620", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Cannot save child virtual hard disk native to the VHD set in a snapshot..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22621() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22621", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Pending restart for one or more virtual machines..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22622() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22622", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The object or resource is configured for use on host and cannot be deleted..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22623() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22623", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to This action is not allowed for a virtual machine that includes a network patch or PCI Express (PCIe) device assigned to a fabric..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22624() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22624", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to One or more storage connection pairs cannot be created for any of these reasons: 
    '''
    '''The protocol is not supported on either storage end points.
    '''The host group has fabric, converged or teamed host adapters configured..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22625() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22625", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to One or more storage connection pairs cannot be created. A storage connection pair cannot be created because it has same source and target storage end point..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22626() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22626", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified recovery point objective is invalid. The minimum supported recovery point objective value is 30 seconds and the maximum supported value is 15 minutes..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22627() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22627", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The method or operation is not supported on a cluster on the host group. This operation is supported in the infrastructure scope..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22628() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22628", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified file share is not valid because it has same name as a shared storage on the cluster or Cluster Shared Volume on the host group, or Direct Attached storage of the host..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22629() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22629", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Pending exit fault domain maintenance for one or more virtual machines..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22630() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22630", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Pending exit resource maintenance for one or more virtual machines..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22631() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22631", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Storage resource is unavailable for storage host..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22632() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22632", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to SMB storage is required as replica virtual machine does not have same bootloader volume as source..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22633() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22633", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified IP address is IPV6 protocol. Only IPV4 is supported..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22634() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22634", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Security group cannot be renamed as it is referenced by virtual network adapter..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22635() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22635", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to One or more than one storage connection pairs cannot be created. A storage connection pair cannot be created because storage arrays are not from the same hardware provider..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22636() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22636", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Security group cannot be created with the same name as the predefined security groups. Input a different name and then retry the operation..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22637() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22637", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Adaptive Quality of Service (QoS) policy cannot be modified on a deployed standalone VHD..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22638() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22638", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to All of the Fibre Channel host bus adapters must be in same host group..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22639() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22639", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to The specified resource is in an unexpected state..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22640() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22640", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to This allocation is not allowed on regular cluster shared volume.
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22641() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22641", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string.
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22642() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22642", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to This operation is not allowed on shared storage cluster.
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22643() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22643", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to VMM host name is used for ABS source endpoint and can not be updated until an ABS job is completed.
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22644() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22644", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to File share network is not added under network infrastructure tab..
    '''</summary>
    Friend Shared ReadOnly Property _SCVMMErrorCode_22645() As String
        Get
            Return ResourceManager.GetString("_SCVMMErrorCode_22645", resourceCulture)
        End Get
    End Property

End Class
End Namespace
