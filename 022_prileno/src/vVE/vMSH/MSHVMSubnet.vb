Imports prileno.vVE.vMSH

Namespace vVE.vMSH
Public Class MSHVMSubnet

    '#Region "Public Members"
    Public Property Name As String

    Public Property ID As String

    Public Property LogicalNetworkDefinition As MSHLogicalNetworkDefinition

    Public Property VMNetwork As MSHVMNetwork

    Public Property VMSubnetID As UInt32  'MSH:  Determines the customer address space for each VM network



    Public ReadOnly Property SubnetVLans As List(Of VESubnetVLan)
        Get
            Return m_SubnetVLans
        End Get
    End Property

    ''' <summary>
    ''' This comes from VMNetwork, not from LogicalNetworkDefinition. It is Nothing while no VM
    ''' network is set.
    ''' </summary>
    Public ReadOnly Property LogicalNetwork As MSHLogicalNetwork
        Get
            If Not (VMNetwork Is Nothing) Then
                Return VMNetwork.LogicalNetwork
            End If

            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' This always follows the owning VM network. It is Unspecified while VMNetwork is Nothing.
    ''' </summary>
    Public ReadOnly Property IsolationType As MSHVMNetworkIsolationTypes
        Get
            If Not (VMNetwork Is Nothing) Then
                Return VMNetwork.IsolationType
            End If

            Return MSHVMNetworkIsolationTypes.Unspecified
        End Get
    End Property
    '#End Region 'Public Members

    '#Region "Constructors"
    Public Sub New()
        Me.New(String.Empty, String.Empty)
    End Sub 'New

    Public Sub New(Name As String, ID As String)
        Me.Name = Name
        Me.ID = ID
        Me.LogicalNetworkDefinition = Nothing
        Me.VMNetwork = Nothing
        ' Nothing assigned to a UInt32 gives 0.
        Me.VMSubnetID = Nothing

        ' The list is created here, so it is never Nothing. It starts empty, and callers fill it
        ' in place.
        m_SubnetVLans = New List(Of VESubnetVLan)
    End Sub 'New

    '#End Region 'Constructors

    '#Region "Private Members"
    Private m_SubnetVLans As List(Of VESubnetVLan)
    '#End Region 'Private Members
End Class


End Namespace
