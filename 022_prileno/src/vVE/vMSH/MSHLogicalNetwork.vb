Imports prileno.vVE.vMSH

Namespace vVE.vMSH
''' <summary>
''' A logical network with its definitions. Definitions are added to the list returned by
''' LogicalNetworkDefinitions, because the property has no setter.
''' </summary>
Public Class MSHLogicalNetwork
    '#Region "Public Members"
    Public Property Name As String

    Public Property ID As String

    Public Property NetworkVirtualizationEnabled As Boolean 'flags what network virtualization type the hyper-v logical network is in

    Public Property IsLogicalNetworkDefinitionIsolated As Boolean 'determines if Hyper-V Network is VLAN isolated

    Public ReadOnly Property LogicalNetworkDefinitions As List(Of MSHLogicalNetworkDefinition)
        Get
            Return m_LogicalNetworkDefinitions
        End Get
    End Property
    '#End Region 'Public Members



    '#Region "Constructors"
    Public Sub New()
        ' Both the name and the ID are empty, and both flags are False.
        Me.New(String.Empty, String.Empty, False, False)
    End Sub 'New

    Public Sub New(Name As String, ID As String)

        Me.New(Name, ID, False, False)
    End Sub 'New

    Public Sub New(Name As String, ID As String, NetworkVirtualizationEnabled As Boolean, IsLogicalNetworkDefinitionIsolated As Boolean)
        Me.Name = Name
        Me.ID = ID
        Me.NetworkVirtualizationEnabled = NetworkVirtualizationEnabled
        Me.IsLogicalNetworkDefinitionIsolated = IsLogicalNetworkDefinitionIsolated

        ' The list is created here, so it is never Nothing. It starts empty, and callers fill it
        ' in place.
        m_LogicalNetworkDefinitions = New List(Of MSHLogicalNetworkDefinition)
    End Sub 'New

    '#End Region 'Constructors



    '#Region "Private members"
    Private m_LogicalNetworkDefinitions As List(Of MSHLogicalNetworkDefinition)
    '#End Region 'Private members
End Class


End Namespace
