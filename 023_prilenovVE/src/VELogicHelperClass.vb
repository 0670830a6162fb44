''' <summary>
''' All VE Depedent public helper methods
''' </summary>
Public Class VELogicHelperClass

#Region "Public Methods"

    ''' <summary>
    ''' Convert Boolean To String Value
    ''' </summary>
    Public Shared Function BooleanToString(ByVal BooleanIn As Boolean) As String
        ' Convert.ToInt16 maps True to 1 and False to 0, so the result is always "1" or "0".
        ' This is the format StringToBoolean reads back.
        Return Math.Abs(Convert.ToInt16(BooleanIn)).ToString
    End Function

    ''' <summary>
    ''' Convert String to Boolean
    ''' </summary>
    Public Shared Function StringToBoolean(ByVal StringIn As String) As Boolean
        ' Only the exact text "1" counts as True. "true", " 1", an empty string and Nothing
        ' all return False.
        If StringIn = "1" Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Check if System Property Access via ToolsService is possible
    ''' </summary>
    Public Shared Function GuestSystemFunctionsAvailable(ByVal CurrentToolsStatus As VMToolsStatus) As Boolean
        Select Case CurrentToolsStatus

            ' Guest system access is reported only for these two states. Unknown and every
            ' other status return False.
            Case VMToolsStatus.ToolsOk, VMToolsStatus.ToolsOld
                Return True

            Case Else
                Return False

        End Select
    End Function

#End Region

End Class
