''' <summary>
''' Holds the default and supported hardware settings for one guest operating system: memory limits,
''' CPU, core and socket counts, disk and network controller choices, colour depth, disk size and
''' hot-plug support. Every full property is a plain get and set over its private field with no
''' checks, so values are stored exactly as given. Seven Boolean ...Specified auto-properties stand
''' beside some of these values. No code links a flag to its value, so setting a value leaves the
''' flag False until it is set separately. The constructor gives both list properties empty lists,
''' so they start non-null, though their setters accept Nothing.
''' </summary>
Public Class GuestOsDefaultConfiguration

    Private _OsVersionId As String

    Private _OsFamilyId As String

    Private _OsDisplayName As String

    Private _MemoryRecommended As Integer

    Private _MemorySupportedMinimum As Integer

    Private _MemorySupportedMaximum As Integer

    Private _CPUsSupportedMaximumNumber As Integer

    Private _CoresPerSocketSupportedMaximumNumber As Integer

    Public Property CoresPerSocketSupportedMaximumNumberSpecified As Boolean


    Private _PhysicalSocketsSupportedMaximumNumber As Integer

    Public Property PhysicalSocketsSupportedMaximumNumberSpecified As Boolean


    Private _ColorDepthRecommended As Integer

    Private _DiskSizeRecommended As Integer

    Private _SCSIControllerRecommended As String
    Private _DiskControllerRecommended As String
    Private _DiskControllersSupported As Generic.List(Of String)
    Private _DiskMaximumNumberSupported As Integer
    Private _EthernetCardRecommended As String
    Private _EthernetCardsSupported As Generic.List(Of String)


    Private _SupportsCpuHotAdd As Boolean
    Public Property SupportsCpuHotAddSpecified As Boolean


    Private _SupportsCpuHotRemove As Boolean
    Public Property SupportsCpuHotRemoveSpecified As Boolean


    Private _SupportsMemoryHotAdd As Boolean
    Public Property SupportsMemoryHotAddSpecified As Boolean


    Private _SupportsSlaveDisk As Boolean
    Public Property SupportsSlaveDiskSpecified As Boolean


    Private _SupportsVMI As Boolean
    Public Property SupportsVMISpecified As Boolean


    Private _SupportsWakeOnLan As Boolean

    Public Property OsVersionId As String
        Get
            Return Me._OsVersionId
        End Get
        Set(value As String)
            Me._OsVersionId = value
        End Set
    End Property

    Public Property OsFamilyId As String
        Get
            Return Me._OsFamilyId
        End Get
        Set(value As String)
            Me._OsFamilyId = value
        End Set
    End Property

    Public Property OsDisplayName As String
        Get
            Return Me._OsDisplayName
        End Get
        Set(value As String)
            Me._OsDisplayName = value
        End Set
    End Property

    Public Property MemoryRecommended As Integer
        Get
            Return Me._MemoryRecommended
        End Get
        Set(value As Integer)
            Me._MemoryRecommended = value
        End Set
    End Property

    Public Property MemorySupportedMinimum As Integer
        Get
            Return Me._MemorySupportedMinimum
        End Get
        Set(value As Integer)
            Me._MemorySupportedMinimum = value
        End Set
    End Property

    Public Property MemorySupportedMaximum As Integer
        Get
            Return Me._MemorySupportedMaximum
        End Get
        Set(value As Integer)
            Me._MemorySupportedMaximum = value
        End Set
    End Property

    Public Property CPUsSupportedMaximumNumber As Integer
        Get
            Return Me._CPUsSupportedMaximumNumber
        End Get
        Set(value As Integer)
            Me._CPUsSupportedMaximumNumber = value
        End Set
    End Property

    Public Property CoresPerSocketSupportedMaximumNumber As Integer
        Get
            Return Me._CoresPerSocketSupportedMaximumNumber
        End Get
        Set(value As Integer)
            Me._CoresPerSocketSupportedMaximumNumber = value
        End Set
    End Property

    Public Property PhysicalSocketsSupportedMaximumNumber As Integer
        Get
            Return Me._PhysicalSocketsSupportedMaximumNumber
        End Get
        Set(value As Integer)
            Me._PhysicalSocketsSupportedMaximumNumber = value
        End Set
    End Property

    Public Property ColorDepthRecommended As Integer
        Get
            Return Me._ColorDepthRecommended
        End Get
        Set(value As Integer)
            Me._ColorDepthRecommended = value
        End Set
    End Property

    Public Property DiskSizeRecommended As Integer
        Get
            Return Me._DiskSizeRecommended
        End Get
        Set(value As Integer)
            Me._DiskSizeRecommended = value
        End Set
    End Property

    Public Property SCSIControllerRecommended As String
        Get
            Return Me._SCSIControllerRecommended
        End Get
        Set(value As String)
            Me._SCSIControllerRecommended = value
        End Set
    End Property

    Public Property DiskControllerRecommended As String
        Get
            Return Me._DiskControllerRecommended
        End Get
        Set(value As String)
            Me._DiskControllerRecommended = value
        End Set
    End Property

    Public Property DiskControllersSupported As Generic.List(Of String)
        Get
            Return Me._DiskControllersSupported
        End Get
        Set(value As Generic.List(Of String))
            Me._DiskControllersSupported = value
        End Set
    End Property

    Public Property DiskMaximumNumberSupported As Integer
        Get
            Return Me._DiskMaximumNumberSupported
        End Get
        Set(value As Integer)
            Me._DiskMaximumNumberSupported = value
        End Set
    End Property

    Public Property EthernetCardRecommended As String
        Get
            Return Me._EthernetCardRecommended
        End Get
        Set(value As String)
            Me._EthernetCardRecommended = value
        End Set
    End Property

    Public Property EthernetCardsSupported As Generic.List(Of String)
        Get
            Return Me._EthernetCardsSupported
        End Get
        Set(value As Generic.List(Of String))
            Me._EthernetCardsSupported = value
        End Set
    End Property

    Public Property SupportsCpuHotAdd As Boolean
        Get
            Return Me._SupportsCpuHotAdd
        End Get
        Set(value As Boolean)
            Me._SupportsCpuHotAdd = value
        End Set
    End Property

    Public Property SupportsCpuHotRemove As Boolean
        Get
            Return Me._SupportsCpuHotRemove
        End Get
        Set(value As Boolean)
            Me._SupportsCpuHotRemove = value
        End Set
    End Property

    Public Property SupportsMemoryHotAdd As Boolean
        Get
            Return Me._SupportsMemoryHotAdd
        End Get
        Set(value As Boolean)
            Me._SupportsMemoryHotAdd = value
        End Set
    End Property

    Public Property SupportsSlaveDisk As Boolean
        Get
            Return Me._SupportsSlaveDisk
        End Get
        Set(value As Boolean)
            Me._SupportsSlaveDisk = value
        End Set
    End Property

    Public Property SupportsVMI As Boolean
        Get
            Return Me._SupportsVMI
        End Get
        Set(value As Boolean)
            Me._SupportsVMI = value
        End Set
    End Property

    Public Property SupportsWakeOnLan As Boolean
        Get
            Return Me._SupportsWakeOnLan
        End Get
        Set(value As Boolean)
            Me._SupportsWakeOnLan = value
        End Set
    End Property

    Public Sub New()
        Me.DiskControllersSupported = New Generic.List(Of String)()
        Me.EthernetCardsSupported = New Generic.List(Of String)()
    End Sub
End Class
