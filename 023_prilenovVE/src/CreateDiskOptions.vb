''' <summary>
''' One virtual disk of a create request (CreatePropertiesToCommit.Disks). It takes the place of the
''' single-disk settings x_CreateTemplateHardDiskFormat, x_CreateTemplateClusterFaultTolerance and
''' x_CreateTemplateVirtualDiskCapacityInKB, and is stored as one CreateTemplateDiskN row.
''' </summary>
Public Class CreateDiskOptions

    ''' <summary>
    ''' As PropertiesToCommit.HardDiskFormat: -1 leaves the format to the environment, else a VEVirtualDiskFormat;
    ''' a new VMware disk is thick for 0 and thin for any other value.
    ''' </summary>
    Public HardDiskFormat As Integer
    Public ClusterFaultTolerance As Boolean
    Public IsSCSIDisk As Boolean
    Public VirtualDiskCapacityInKB As Long

    ' char used for separating properties in the serialized string '
    Private Const PROPERTIES_SEPARATOR As Char = "µ"c

    Public Sub New(ByVal VEType As VirtualEnvironmentType)
        Me.Clear(VEType)
    End Sub

    Public Sub Clear(ByVal VEType As VirtualEnvironmentType)
        ' As PropertiesToCommit.Initialize4VEType, VMware starts with the format undetermined.
        Me.HardDiskFormat = If(VEType = VirtualEnvironmentType.VMware, -1, 0)
        Me.ClusterFaultTolerance = False
        Me.IsSCSIDisk = False
        Me.VirtualDiskCapacityInKB = 0
    End Sub

    ''' <summary>
    ''' Reads what ToString writes: format, fault tolerance, SCSI and capacity, separated by µ. Another
    ''' field count leaves the object cleared for VEType.
    ''' </summary>
    Public Sub FromString(ByVal SerializedClass As String, ByVal VEType As VirtualEnvironmentType)
        Me.Clear(VEType)
        If String.IsNullOrEmpty(SerializedClass) Then Exit Sub
        Dim tempProperties() As String = SerializedClass.Split(PROPERTIES_SEPARATOR)
        If tempProperties.Length <> 4 Then Exit Sub
        Me.HardDiskFormat = Convert.ToInt32(tempProperties(0))
        Me.ClusterFaultTolerance = VELogicHelperClass.StringToBoolean(tempProperties(1))
        Me.IsSCSIDisk = VELogicHelperClass.StringToBoolean(tempProperties(2))
        Me.VirtualDiskCapacityInKB = Convert.ToInt64(tempProperties(3))
    End Sub

    Public Overrides Function ToString() As String
        Return String.Join(PROPERTIES_SEPARATOR, New String() {Me.HardDiskFormat.ToString, _
            VELogicHelperClass.BooleanToString(Me.ClusterFaultTolerance), _
            VELogicHelperClass.BooleanToString(Me.IsSCSIDisk), Me.VirtualDiskCapacityInKB.ToString})
    End Function

    Public Function Copy() As CreateDiskOptions
        Return DirectCast(Me.MemberwiseClone(), CreateDiskOptions)
    End Function

End Class

''' <summary>
''' The codes of HardDiskFormat (PropertiesToCommit and CreateDiskOptions) for VMware disks.
''' </summary>
Public Enum VEVirtualDiskFormat As Integer
    thick = 0
    thin = 1
    eagerZeroedThick = 2
End Enum
