' Extends the library NetworkAdapter with virtual-environment settings: controller type,
' connection and wake flags, network names and identifiers, VLAN data and address types. New runs
' Clear, which resets these fields and then calls the base Clear, so every instance starts from
' the same defaults. Clone builds a fresh adapter and copies the derived fields together with the
' listed base fields. Copy returns that clone typed as VENetworkAdapter.
Imports System
Imports prileno.WinCommonLib.Networking

''' <summary>
''' VE NetworkAdapter
''' </summary>
<Serializable()> _
Public Class VENetworkAdapter

    Inherits NetworkAdapter

    Implements ICloneable

#Region "Declarations"
    Public NetWorkControllerType As NetworkControllerTypes
    Public StartConnected As Boolean
    Public WakeOnLanEnabled As Boolean
    Public UseManualMacAddress As Boolean

    ''' <summary>
    ''' Assigned Network Name
    ''' </summary>
    Public NetworkName As String
    ''' <summary>
    ''' Current Network Identifier
    ''' </summary>
    Public NetworkId As String
    ''' <summary>
    ''' NetworkType (Standard/Distributed - V3 only)
    ''' </summary>
    Public NetworkType As VEStructureTypes
    Public VEAdapterID As String
    Public VLanEnabled As Boolean
    ''' <summary>
    ''' Unsigned, so a VLAN ID can't be negative here; Clear sets it to 0 together with VLanEnabled
    ''' False.
    ''' </summary>
    Public VLanID As UInt32

    ''' <summary>
    ''' Connected VM Logical Network Name
    ''' </summary>
    Public LogicalNetworkName As String

    ''' <summary>
    ''' Connected VM Network Name
    ''' </summary>
    Public VMNetworkName As String

    ''' <summary>
    ''' Connected VM Subnet Name
    ''' </summary>
    Public VMSubnetName As String

    ''' <summary>
    ''' IPv4AddressType
    ''' </summary>
    Public IPv4AddressType As String

    ''' <summary>
    ''' IPv6AddressType
    ''' </summary>
    Public IPv6AddressType As String

#End Region

#Region "New"
    Public Sub New()
        Clear()
    End Sub
#End Region

#Region "Clear"

    ''' <summary>
    ''' Declared Overloads, so it hides the base Clear by signature. The derived fields are reset
    ''' first, and MyBase.Clear then resets the inherited ones. NetworkType defaults to Network
    ''' rather than to an unknown value.
    ''' </summary>
    Public Overloads Sub Clear()
        NetWorkControllerType = NetworkControllerTypes.None
        StartConnected = False
        WakeOnLanEnabled = False
        UseManualMacAddress = False

        NetworkName = String.Empty
        NetworkId = String.Empty
        NetworkType = VEStructureTypes.Network
        VEAdapterID = String.Empty
        VLanEnabled = False
        VLanID = 0
        LogicalNetworkName = String.Empty
        VMNetworkName = String.Empty
        VMSubnetName = String.Empty

        IPv4AddressType = String.Empty
        IPv6AddressType = String.Empty

        MyBase.Clear()

    End Sub

#End Region

#Region "ICloneable"

    Public Overloads Function Clone() As Object Implements System.ICloneable.Clone

        ' The constructor has already run Clear, so any field not assigned below keeps its default
        ' in the copy.
        Dim MyObjCopy As New VENetworkAdapter

        With MyObjCopy
            .NetWorkControllerType = Me.NetWorkControllerType
            .StartConnected = Me.StartConnected
            .WakeOnLanEnabled = Me.WakeOnLanEnabled
            .UseManualMacAddress = Me.UseManualMacAddress
            .NetworkName = Me.NetworkName
            .NetworkId = Me.NetworkId
            .NetworkType = Me.NetworkType

            .DeleteAdapter = Me.DeleteAdapter
            .Description = Me.Description
            .Gateway_v4 = Me.Gateway_v4
            .Gateway_v6 = Me.Gateway_v6
            .Identifier = Me.Identifier
            .IP_v4 = Me.IP_v4
            .IP_v6 = Me.IP_v6
            .MACAddress = Me.MACAddress
            .ObjectID = Me.ObjectID
            .Order = Me.Order
            .Primary = Me.Primary
            .PXE = Me.PXE
            .Status = Me.Status
            .Subnetmask_v4 = Me.Subnetmask_v4
            .Subnetmask_v6 = Me.Subnetmask_v6
            .VEAdapterID = Me.VEAdapterID
            .VLanEnabled = Me.VLanEnabled
            .VLanID = Me.VLanID
            .LogicalNetworkName = Me.LogicalNetworkName
            .VMNetworkName = Me.VMNetworkName
            .VMSubnetName = Me.VMSubnetName
            .IPv4AddressType = Me.IPv4AddressType
            .IPv6AddressType = Me.IPv6AddressType

        End With

        Return MyObjCopy

    End Function

#End Region

#Region "Copy"

    ''' <summary>
    ''' Overloads rather than Overrides: a call through a VENetworkAdapter reference runs this
    ''' method, but a call through a NetworkAdapter-typed reference binds to the base member, while
    ''' the ICloneable path reaches this class's Clone.
    ''' </summary>
    Public Overloads Function Copy() As VENetworkAdapter
        Return Me.Clone()
    End Function

#End Region

End Class
