' Holds one named, identified definition within a logical network, with its host group path
' strings and subnet/VLAN entries. Callers fill both lists through the returned references, since
' each property exposes the list and not a copy.
Imports prileno.vVE.vMSH

Namespace vVE.vMSH
Public Class MSHLogicalNetworkDefinition
    '#Region "Members"
    Public Property Name As String

    Public Property ID As String

    Public Property LogicalNetwork As MSHLogicalNetwork

    Public ReadOnly Property HostGroupPaths As List(Of String)
        Get
            Return m_HostGroupPaths
        End Get
    End Property

    Public ReadOnly Property SubnetVLans As List(Of VESubnetVLan)
        Get
            Return m_SubnetVLans
        End Get
    End Property
    '#End Region 'Members

    '#Region "Constructors"
    Public Sub New()
        Me.New(String.Empty, String.Empty)
    End Sub 'New

    Public Sub New(Name As String, ID As String)
        Me.Name = Name
        Me.ID = ID
        ' Starts unlinked, and nothing here adds this definition to a network's
        ' LogicalNetworkDefinitions list, so callers set both sides.
        Me.LogicalNetwork = Nothing

        m_HostGroupPaths = New List(Of String)
        m_SubnetVLans = New List(Of VESubnetVLan)
    End Sub 'New

    '#End Region 'Constructors

    '#Region "Private Members"
    Private m_HostGroupPaths As List(Of String)
    Private m_SubnetVLans As List(Of VESubnetVLan)

    '#End Region 'Private Members
End Class


End Namespace
