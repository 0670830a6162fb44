''' <summary>
''' Holds one alarm record with its name, description, user, target and time. Clone copies all five
''' fields into a new instance, and Clear sets the strings to Nothing and the time to Date.MinValue.
''' </summary>
Public Class VEAlarm
    Implements ICloneable

    Public AlarmName As String
    Public AlarmDescription As String
    Public Username As String
    Public Target As String
    Public AlarmTime As Date

    ''' <summary>
    ''' Strings are immutable and Date is a value type, so the copy shares no mutable state with the
    ''' source.
    ''' </summary>
    Overloads Function Clone() As Object Implements System.ICloneable.Clone

        Dim newVEAlarm As New VEAlarm

        With newVEAlarm
            .AlarmName = AlarmName
            .AlarmDescription = AlarmDescription
            .AlarmTime = AlarmTime
            .Target = Target
            .Username = Username
        End With

        Clone = newVEAlarm

    End Function

    ''' <summary>Resets every field, for an instance that is filled again.</summary>
    Public Sub Clear()
        AlarmName = Nothing : AlarmDescription = Nothing : Username = Nothing : Target = Nothing
        AlarmTime = Date.MinValue
    End Sub

End Class
