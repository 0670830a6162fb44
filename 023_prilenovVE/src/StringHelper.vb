''' <summary>
''' Turns Nothing or empty input into String.Empty and returns any other string unchanged.
''' </summary>
Public Class StringHelper

    Public Shared Function ThisOrEmptyString(ByVal CheckForNothing As String) As String

        If String.IsNullOrEmpty(CheckForNothing) Then
            Return String.Empty
        End If

        Return CheckForNothing

    End Function

End Class
