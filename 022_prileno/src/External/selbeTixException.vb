' Written for the prileno.selbeTixCommonLib library, which no part holds: the error log that 022 writes to.
' Errors go to the trace listeners; a caller that asks for it also sees the message.
Namespace Global.prileno.selbeTixCommonLib.ExceptionHandler

    Public Enum selbeTixExceptionType
        Type_Error
        eGeneralError
    End Enum

    Public Enum selbeTixExceptionSource
        Source_Dialog
        eVirtualEnvironment
    End Enum

    Public NotInheritable Class selbeTixException

        Public Shared Sub LogError(ByVal ExceptionType As selbeTixExceptionType, ByVal Ex As Exception, ByVal Source As selbeTixExceptionSource, ByVal Message As String, ByVal ShowMessage As Boolean)
            Dim Text As String = Message & If(Ex Is Nothing, String.Empty, Environment.NewLine & Ex.Message)
            Trace.TraceError("{0} ({1}, {2}): {3}", ExceptionType, Source, Date.Now, Text)
            If ShowMessage Then
                System.Windows.Forms.MessageBox.Show(Text, Source.ToString(), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            End If
        End Sub

    End Class

End Namespace
