# Lists the logical networks and VM networks that each host of the SCVMM server can use.
foreach ($VMHost in Get-SCVMHost) {
    $LogicalNetworks = @(Get-SCLogicalNetwork -VMHost $VMHost)
    $LogicalNetworks | Select-Object @{Name='HostName';Expression={$VMHost.Name}},Name,ID,ObjectType
    Get-SCVMNetwork | Where-Object {$LogicalNetworks.ID -contains $_.LogicalNetwork.ID} | Select-Object @{Name='HostName';Expression={$VMHost.Name}},Name,ID,ObjectType,IsolationType
}
