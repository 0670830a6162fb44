Namespace GuestCustomization

#Region "Information"

'############################################################'
'
'	CLASS GuestCustomizationProperties
'
'   Description:
'       This class presents all properties of the VM which
'       affect the guest operating system.
'
'############################################################'

#End Region

    ''' <summary>
    ''' This class presents all properties of the VM which
    ''' affect the guest operating system.
    ''' </summary>
    Public Class GuestCustomizationProperties
        Implements ICloneable

        ' Licence ' 
        Public RegisteredOwnerName As String
        Public RegisteredOwnerOrganization As String
        Public ProductKey As String
        Public IncludeServerLicenseMode As Boolean
        Public ServerLicenseMode As GuestServerLicenseMode
        Public MaximumUserConnections As Integer

        ' Modify Identity ' 
        Public TimeZone As TimeZoneSpecification
        Public ComputerName As String
        Public ComputerNamingMode As ComputerNamingMode
        Public AdminPassword As String
        Public AutoLogon As Boolean
        Public AutoLogonNumber As Integer = 0
        Public RunOnceCommands As String() = Nothing

        ' Network ' 
        Public WorkgroupToJoin As String = Nothing
        Public DomainToJoin As String = Nothing
        Public DomainAdminName As String = Nothing
        Public DomainAdminPassword As String = Nothing
        Public GenerateNewComputerSid As Boolean

        ' IP Settings (for backward compatibility and general ip settings)
        Public ObtainIPAddress As ObtainIPAddress
        Public ObtainDNSServerAddress As ObtainDNSServerAddress
        Public PreferredDNSServerAddress As String
        Public AlternateDNSServerAddress As String

        ' Detail IP Settings
        Public NetworkAdapterIpSettings As NetworkAdapterIpSetting()

        ''' <summary>
        ''' Make a copy of this object.
        ''' </summary>
        ''' <returns>A copy that may be safely modified and later passed to
        ''' SetProperties in order to change the properties of an object.</returns>
        Public Function Clone() As Object Implements ICloneable.Clone
            ' A fresh array is built so that changing RunOnceCommands on the copy never changes
            ' the original's array. The elements are strings, which cannot be changed in place, so
            ' copying them one by one is enough.
            Dim colRunOnceCommands As String()

            Dim tmp As New GuestCustomizationProperties

            With tmp

                ' Licence ' 
                .RegisteredOwnerName = Me.RegisteredOwnerName
                .RegisteredOwnerOrganization = Me.RegisteredOwnerOrganization
                .ProductKey = Me.ProductKey
                .IncludeServerLicenseMode = Me.IncludeServerLicenseMode
                .ServerLicenseMode = Me.ServerLicenseMode
                .MaximumUserConnections = Me.MaximumUserConnections

                ' Modify Identity ' 
                .TimeZone = Me.TimeZone
                .ComputerName = Me.ComputerName
                .ComputerNamingMode = Me.ComputerNamingMode
                .AdminPassword = Me.AdminPassword
                .AutoLogon = Me.AutoLogon
                .AutoLogonNumber = Me.AutoLogonNumber

                ' A missing list stays Nothing in the copy rather than becoming an empty array, so
                ' callers can still tell the two apart.
                If Me.RunOnceCommands Is Nothing Then
                    .RunOnceCommands = Nothing
                Else
                    ReDim colRunOnceCommands(Me.RunOnceCommands.Length - 1)
                    For i As Integer = 0 To Me.RunOnceCommands.Length - 1
                        colRunOnceCommands(i) = Me.RunOnceCommands(i)
                    Next
                    .RunOnceCommands = colRunOnceCommands
                End If

                ' Workgroup/Domain ' 
                .WorkgroupToJoin = Me.WorkgroupToJoin
                .DomainToJoin = Me.DomainToJoin
                .DomainAdminName = Me.DomainAdminName
                .DomainAdminPassword = Me.DomainAdminPassword
                .GenerateNewComputerSid = Me.GenerateNewComputerSid

                ' General IP Settings ' 
                .ObtainIPAddress = Me.ObtainIPAddress
                .ObtainDNSServerAddress = Me.ObtainDNSServerAddress
                .PreferredDNSServerAddress = Me.PreferredDNSServerAddress
                .AlternateDNSServerAddress = Me.AlternateDNSServerAddress

                ' Detail IP Settings ' 
                If Me.NetworkAdapterIpSettings Is Nothing Then
                    .NetworkAdapterIpSettings = Nothing
                Else
                    ' The copy gets its own array, and each element is replaced by its own
                    ' NetworkAdapterIpSetting object with its own gateway arrays, so changing
                    ' an adapter's fields through the copy never changes the original.
                    .NetworkAdapterIpSettings = DirectCast(Me.NetworkAdapterIpSettings.Clone(), NetworkAdapterIpSetting())
                    For i As Integer = 0 To .NetworkAdapterIpSettings.Length - 1
                        .NetworkAdapterIpSettings(i) = CopyAdapterSetting(Me.NetworkAdapterIpSettings(i))
                    Next
                End If

            End With

            Return tmp

        End Function

        ''' <summary>
        ''' Make a copy of this object.
        ''' </summary>
        ''' <returns>A copy that may be safely modified and later passed to 
        ''' GuestCustomizationProperties in order to change the properties 
        ''' of an object.</returns>
        Public Function Copy() As GuestCustomizationProperties

            ' This is a typed wrapper around Clone, so it has the same copy depth.
            Return DirectCast(Me.Clone(), GuestCustomizationProperties)

        End Function

        Private Shared Function CopyAdapterSetting(ByVal src As NetworkAdapterIpSetting) As NetworkAdapterIpSetting
            If src Is Nothing Then Return Nothing
            Dim dst As New NetworkAdapterIpSetting
            dst.MacAddress = src.MacAddress
            dst.IPv4Address = src.IPv4Address
            dst.IPv4SubnetMask = src.IPv4SubnetMask
            If src.IPv4Gateways IsNot Nothing Then dst.IPv4Gateways = DirectCast(src.IPv4Gateways.Clone(), String())
            dst.IPv6Address = src.IPv6Address
            dst.IPv6SubnetMask = src.IPv6SubnetMask
            If src.IPv6Gateways IsNot Nothing Then dst.IPv6Gateways = DirectCast(src.IPv6Gateways.Clone(), String())
            Return dst
        End Function

    End Class

#Region "NetworkAdapterIpSetting"

    ''' <summary>
    ''' Settings for an individual network adapter.
    ''' </summary>
    Public Class NetworkAdapterIpSetting

        ''' <summary>
        ''' This class has no copy method. Its gateway arrays are shared by every holder of the same
        ''' instance.
        ''' </summary>
        Public MacAddress As String

        Public IPv4Address As String
        Public IPv4SubnetMask As String
        Public IPv4Gateways As String()

        Public IPv6Address As String
        Public IPv6SubnetMask As String
        Public IPv6Gateways As String()

    End Class

#End Region

End Namespace
