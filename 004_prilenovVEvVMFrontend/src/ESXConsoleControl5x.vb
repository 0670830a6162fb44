''' <summary>
''' Consoles for the vSphere 5.0, 5.1 and 5.5 clients. Each client brings the same remote console control in
''' its own interop folder; only the version, the client's product code and that folder differ from 4.1.
''' </summary>
Public Class ESXConsoleControl50
    Inherits ESXConsoleControl41

    Public Overrides ReadOnly Property vSphereClientVersion As String
        Get
            Return "5.0"
        End Get
    End Property

    Public Overrides ReadOnly Property vSphereClientProductCode As String
        Get
            Return "{04805AB6-F757-496A-8D56-37A0FC5FF6F3}"
        End Get
    End Property

    Public Overrides ReadOnly Property VSphereInteropAssemblyFolder As String
        Get
            Return "vSphere50"
        End Get
    End Property

End Class

Public Class ESXConsoleControl51
    Inherits ESXConsoleControl41

    Public Overrides ReadOnly Property vSphereClientVersion As String
        Get
            Return "5.1"
        End Get
    End Property

    Public Overrides ReadOnly Property vSphereClientProductCode As String
        Get
            Return "{09DC364B-A77A-49A0-972B-E43F0DACC5E3}"
        End Get
    End Property

    Public Overrides ReadOnly Property VSphereInteropAssemblyFolder As String
        Get
            Return "vSphere51"
        End Get
    End Property

End Class

Public Class ESXConsoleControl55
    Inherits ESXConsoleControl41

    Public Overrides ReadOnly Property vSphereClientVersion As String
        Get
            Return "5.5"
        End Get
    End Property

    Public Overrides ReadOnly Property vSphereClientProductCode As String
        Get
            Return "{4CFB0494-2E96-4631-8364-538E2AA91324}"
        End Get
    End Property

    Public Overrides ReadOnly Property VSphereInteropAssemblyFolder As String
        Get
            Return "vSphere55"
        End Get
    End Property

End Class
