''' <summary>
''' Exception type for this library's errors; it only forwards its constructors to Exception, and
''' the protected serialization constructor lets serialization restore instances.
''' </summary>
<Serializable()> _
Public Class VEException

    Inherits Exception


#Region "New"

    ''' <summary>
    ''' Default constructor
    ''' </summary>
    Protected Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal innerException As Exception)
        MyBase.New(message, innerException)
    End Sub

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

#End Region

End Class
