''' <summary>
''' Subnet VLan Assingments 
''' </summary>
Public Class VESubnetVLan

    Implements ICloneable

#Region "Declarations"

    ''' <summary>
    ''' Backing fields for the properties below. They get their first values from the five-argument
    ''' constructor, to which the other constructors chain.
    ''' </summary>
    Private _Subnet As String
    Private _VLanID As Int32
    Private _IsVLanEnabled As Boolean
    Private _SupportsDHCP As Boolean
    Private _IsAssignedToVMSubnet As Boolean

#End Region

#Region "Properties"

    ''' <summary>
    ''' Subnet
    ''' </summary>
    Public Property Subnet() As String
        Get
            Return _Subnet
        End Get
        Set(ByVal value As String)
            _Subnet = value
        End Set
    End Property

    ''' <summary>
    ''' VLanID
    ''' </summary>
    Public Property VLanID() As Int32
        Get
            Return _VLanID
        End Get
        Set(ByVal value As Int32)
            _VLanID = value
        End Set
    End Property

    ''' <summary>
    ''' Is Vlan enabled
    ''' </summary>
    Public Property IsVLanEnabled() As Boolean
        Get
            Return _IsVLanEnabled
        End Get
        Set(ByVal value As Boolean)
            _IsVLanEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' SupportsDHCP
    ''' </summary>
    Public Property SupportsDHCP() As Boolean
        Get
            Return _SupportsDHCP
        End Get
        Set(ByVal value As Boolean)
            _SupportsDHCP = value
        End Set
    End Property

    ''' <summary>
    ''' Assigned to VM Subnet
    ''' </summary>
    Public Property IsAssignedToVMSubnet() As Boolean
        Get
            Return _IsAssignedToVMSubnet
        End Get
        Set(ByVal value As Boolean)
            _IsAssignedToVMSubnet = value
        End Set
    End Property

#End Region

#Region "New"

    Public Sub New()
        ' Chains to the full constructor with an empty subnet, VLAN ID 0 and all three flags
        ' False.
        Me.New(String.Empty, 0, False, False, False)
    End Sub

    Public Sub New(ByVal Subnet As String, ByVal VLanID As Int32)
        ' Only subnet and VLAN ID are given; the three flags default to False.
        Me.New(Subnet, VLanID, False, False, False)
    End Sub

    ''' <summary>
    ''' Every constructor ends here, and it assigns through the properties so all five values are
    ''' set in one place.
    ''' </summary>
    Public Sub New(ByVal Subnet As String, ByVal VLanID As Int32, ByVal IsVLanEnabled As Boolean, ByVal SupportsDHCP As Boolean, ByVal IsAssignedToVMSubnet As Boolean)
        Me.Subnet = Subnet
        Me.VLanID = VLanID
        Me.IsVLanEnabled = IsVLanEnabled
        Me.SupportsDHCP = SupportsDHCP
        Me.IsAssignedToVMSubnet = IsAssignedToVMSubnet
    End Sub

#End Region

#Region "ICloneable"

    ''' <summary>
    ''' Delegates to Copy, so the ICloneable path and the typed Copy give the same result.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Copy()
    End Function

#End Region

    ''' <summary>
    ''' Specialized copy
    ''' </summary>
    Public Function Copy() As VESubnetVLan
        ' Rebuilds through the full constructor from the current property values. All five are
        ' strings, integers or Booleans, so the copy shares nothing mutable with the source.
        Return New VESubnetVLan(Subnet, VLanID, IsVLanEnabled, SupportsDHCP, IsAssignedToVMSubnet)
    End Function

#Region "ToString"

    ''' <summary>
    ''' String representation
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Subnet and VLAN ID joined by a hyphen, e.g. Subnet "LAN" and VLanID 12 give "LAN-12".
        Return String.Format("{0}-{1}", Subnet, VLanID)
    End Function

#End Region

End Class
