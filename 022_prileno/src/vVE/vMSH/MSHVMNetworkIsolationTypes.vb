' Isolation kinds; Unspecified is zero, so it is the default.
Namespace vVE.vMSH
Public Enum MSHVMNetworkIsolationTypes
    Unspecified
    NoIsolation
    VLANNetwork
    WindowsNetworkVirtualization
End Enum
End Namespace
