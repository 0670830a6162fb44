' Models a VM network: its name, ID, isolation type, optional logical network and the VM subnets
' within it. Two shared functions convert isolation types between their text form and the enum, so
' callers can read text into the enum and write it back out.
Imports prileno.vVE.vMSH

Namespace vVE.vMSH
Public Class MSHVMNetwork
    '#Region "Members"
    Public Property Name As String

    Public Property ID As String

    Public Property IsolationType As MSHVMNetworkIsolationTypes

    Public Property LogicalNetwork As MSHLogicalNetwork

    Public ReadOnly Property VMSubnets As List(Of MSHVMSubnet)
        Get
            Return m_VMSubnets
        End Get
    End Property
    '#End Region

    '#Region "Constructor"
    Public Sub New()
        Me.New(String.Empty, String.Empty, MSHVMNetworkIsolationTypes.Unspecified)
    End Sub 'New

    Public Sub New(Name As String, ID As String)
        Me.New(Name, ID, MSHVMNetworkIsolationTypes.Unspecified)
    End Sub 'New

    Public Sub New(Name As String, ID As String, IsolationType As MSHVMNetworkIsolationTypes)
        Me.Name = Name
        Me.ID = ID
        Me.IsolationType = IsolationType
        Me.LogicalNetwork = Nothing

        ' Created once here; the read-only property returns this same list, so callers add subnets
        ' to it directly.
        m_VMSubnets = New List(Of MSHVMSubnet)
    End Sub 'New
    '#End Region

    '#Region "Private Members"
    Private m_VMSubnets As List(Of MSHVMSubnet)
    '#End Region 'Private Members

    '#Region "Public Methods"
    Public Shared Function GetVmNetworkIsolationType(hypervVmNetworkIsolationType As String) As MSHVMNetworkIsolationTypes
        Dim vMSHVMNetworkIsolationType As MSHVMNetworkIsolationTypes = MSHVMNetworkIsolationTypes.Unspecified

        Dim NoIsolation As String = "NoIsolation" 'MSH default
        Dim VLANNetwork As String = "VLANNetwork"
        Dim WindowsNetworkVirtualization As String = "WindowsNetworkVirtualization"

        ' The match ignores case because both sides are lowercased, so "vlannetwork" gives
        ' VLANNetwork. Unknown text keeps Unspecified, and a Nothing argument throws on ToLower.
        Select Case hypervVmNetworkIsolationType.ToLower
            Case NoIsolation.ToLower
                vMSHVMNetworkIsolationType = MSHVMNetworkIsolationTypes.NoIsolation
            Case VLANNetwork.ToLower
                vMSHVMNetworkIsolationType = MSHVMNetworkIsolationTypes.VLANNetwork
            Case WindowsNetworkVirtualization.ToLower
                vMSHVMNetworkIsolationType = MSHVMNetworkIsolationTypes.WindowsNetworkVirtualization
        End Select

        Return vMSHVMNetworkIsolationType
    End Function

    Public Shared Function GetHypervVmNetworkIsolationType(vmNetworkIsolationType As MSHVMNetworkIsolationTypes) As String
        ' Unspecified matches no case, so it returns Nothing rather than text.
        Dim hypervVmNetworkIsolationType As String = Nothing

        Select Case vmNetworkIsolationType
            Case MSHVMNetworkIsolationTypes.NoIsolation
                hypervVmNetworkIsolationType = "NoIsolation"
            Case MSHVMNetworkIsolationTypes.VLANNetwork
                hypervVmNetworkIsolationType = "VLANNetwork"
            Case MSHVMNetworkIsolationTypes.WindowsNetworkVirtualization
                hypervVmNetworkIsolationType = "WindowsNetworkVirtualization"
        End Select

        Return hypervVmNetworkIsolationType
    End Function
    '#End Region 'Public Methods
  
End Class


End Namespace
