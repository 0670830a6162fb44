''' <summary>
''' Holds one network adapter's settings and converts them to and from a text with fields joined by
''' µ. ToString writes, in order, the adapter type as a number, three flags through
''' VELogicHelperClass, the MAC address, and then Network's name, identifier and display name. It
''' adds a ninth field holding the structure type only when that type is not Network. FromString
''' clears all fields first and reads back only texts with eight or nine fields; any other count
''' leaves the cleared defaults, and with eight fields the type becomes Network. Copy duplicates
''' Network through its own Copy, and ToString expects Network to be set.
''' </summary>
Public Class NetworkAdapterOptions

    ' *NW ' 
    ' Used fot PropertySet ' 
    Public AdapterType As NetworkControllerTypes

    Public ConnectAtPowerOn As Boolean
    Public WakeOnLanEnabled As Boolean
    Public UseMACAddress As Boolean
    Public MACAddress As String
    ' *NW - New Port-Group ' 
    Public Network As VEStructureItem

    Public Sub New()
        Me.Clear()
    End Sub

    Public Sub New(ByVal SerializedClass As String)
        Me.FromString(SerializedClass)
    End Sub

    ' char used for separating properties in the serialized string ' 
    Private Const PROPERTIES_SEPARATOR As Char = "µ"c

    Public Sub FromString(ByVal SerializedClass As String)

        Me.Clear()

        If Not (String.IsNullOrEmpty(SerializedClass)) Then

            Dim tempProperties() As String = SerializedClass.Split(PROPERTIES_SEPARATOR)

            If (tempProperties.Length >= 8) Then

                If (tempProperties.Length <= 9) Then

                    Dim dp_Type As Byte = Convert.ToByte(tempProperties(0))
                    Dim Connect As String = tempProperties(1)
                    Dim WOL As String = tempProperties(2)
                    Dim UseMAC As String = tempProperties(3)
                    Dim MAC As String = tempProperties(4)
                    Dim NetworkName As String = tempProperties(5)
                    Dim NetworkPath As String = tempProperties(6)

                    Dim se As VEStructureTypes

                    Me.AdapterType = CType(dp_Type, NetworkControllerTypes)
                    Me.ConnectAtPowerOn = VELogicHelperClass.StringToBoolean(Connect)
                    Me.WakeOnLanEnabled = VELogicHelperClass.StringToBoolean(WOL)
                    Me.UseMACAddress = VELogicHelperClass.StringToBoolean(UseMAC)
                    Me.MACAddress = MAC

                    If (tempProperties.Length = 9) Then

                        se = CType(System.Enum.Parse(GetType(VEStructureTypes), tempProperties(8)), VEStructureTypes)
                        Me.Network = New VEStructureItem(NetworkName, NetworkPath, se)

                    Else

                        Me.Network = New VEStructureItem(NetworkName, NetworkPath, VEStructureTypes.Network)

                    End If

                    Me.Network.DisplayName = tempProperties(7)

                End If

            End If

        End If

    End Sub

    Public Sub Clear()

        Me.AdapterType = NetworkControllerTypes.None
        Me.ConnectAtPowerOn = False
        Me.MACAddress = String.Empty
        Me.Network = Nothing
        Me.UseMACAddress = False
        Me.WakeOnLanEnabled = False

    End Sub

    Public Function Copy() As NetworkAdapterOptions

        Dim MyCopy As New NetworkAdapterOptions

        With MyCopy

            .AdapterType = Me.AdapterType
            .ConnectAtPowerOn = Me.ConnectAtPowerOn
            .MACAddress = Me.MACAddress

            If (Not Me.Network Is Nothing) Then
                .Network = Me.Network.Copy
            End If
            .UseMACAddress = Me.UseMACAddress
            .WakeOnLanEnabled = Me.WakeOnLanEnabled

        End With

        Return MyCopy

    End Function

    Public Overrides Function ToString() As String

        Dim Cnv As New System.Text.StringBuilder
        With Cnv

            .Append(Me.AdapterType.ToString("d") & PROPERTIES_SEPARATOR)
            .Append(VELogicHelperClass.BooleanToString(Me.ConnectAtPowerOn) & PROPERTIES_SEPARATOR)
            .Append(VELogicHelperClass.BooleanToString(Me.WakeOnLanEnabled) & PROPERTIES_SEPARATOR)
            .Append(VELogicHelperClass.BooleanToString(Me.UseMACAddress) & PROPERTIES_SEPARATOR)
            .Append(Me.MACAddress & PROPERTIES_SEPARATOR)

            .Append(Me.Network.Name & PROPERTIES_SEPARATOR)
            .Append(Me.Network.Identifier & PROPERTIES_SEPARATOR)
            .Append(Me.Network.DisplayName)

            If Me.Network.MyType <> VEStructureTypes.Network Then
                .Append(PROPERTIES_SEPARATOR & Me.Network.MyType.ToString)
            End If

        End With

        Return Cnv.ToString

    End Function

End Class
