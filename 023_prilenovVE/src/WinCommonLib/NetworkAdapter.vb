' Written for the prileno.WinCommonLib library, which no part holds: the network adapter base class that
' VENetworkAdapter inherits and that VirtualMachine.NetworkAdapter lists; only the members the callers use.
Namespace Global.prileno.WinCommonLib.Networking

    <Serializable()> _
    Public Class NetworkAdapter
        Implements ICloneable

        Public Identifier As Integer
        Public Order As Integer
        Public ObjectID As String
        Public Description As String
        Public Status As String
        Public MACAddress As String
        Public IP_v4 As String
        Public Subnetmask_v4 As String
        Public Gateway_v4 As String
        Public IP_v6 As String
        Public Subnetmask_v6 As String
        Public Gateway_v6 As String
        Public Primary As Boolean
        Public PXE As Boolean
        Public DeleteAdapter As Boolean

        Public Sub New()
            Clear()
        End Sub

        Public Sub Clear()
            Identifier = 0 : Order = 0
            ObjectID = String.Empty : Description = String.Empty : Status = String.Empty : MACAddress = String.Empty
            IP_v4 = String.Empty : Subnetmask_v4 = String.Empty : Gateway_v4 = String.Empty
            IP_v6 = String.Empty : Subnetmask_v6 = String.Empty : Gateway_v6 = String.Empty
            Primary = False : PXE = False : DeleteAdapter = False
        End Sub

        Public Function Clone() As Object Implements ICloneable.Clone
            Return Me.MemberwiseClone()
        End Function

        ''' <summary>
        ''' Goes through ICloneable, so an adapter of a derived class is copied by its own Clone.
        ''' </summary>
        Public Function Copy() As NetworkAdapter
            Return DirectCast(DirectCast(Me, ICloneable).Clone(), NetworkAdapter)
        End Function

    End Class

End Namespace
