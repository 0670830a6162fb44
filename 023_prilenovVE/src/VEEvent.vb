Imports System

''' <summary>
''' Plain event record with no constructor, so a new instance starts with every string
''' Nothing and EventTime at DateTime.MinValue.
''' </summary>
Public Class VEEvent

    Implements ICloneable
#Region "Declarations"


    Public EventDescription As String
    Public Username As String
    Public Target As String
    Public TaskDescription As String
    Public EventTime As DateTime

#End Region

#Region "New"

    ''' <summary>
    ''' Every field is a string or a DateTime, so this field-by-field copy shares no mutable
    ''' state with the source.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone

        Dim MyObjCopy As New VEEvent
        With MyObjCopy

            .EventDescription = Me.EventDescription
            .EventTime = Me.EventTime
            .Target = Me.Target
            .TaskDescription = Me.TaskDescription
            .Username = Me.Username

        End With

        Return MyObjCopy

    End Function

#End Region

    ''' <summary>Resets every field, for an instance that is filled again.</summary>
    Public Sub Clear()
        EventDescription = Nothing : Username = Nothing : Target = Nothing : TaskDescription = Nothing
        EventTime = DateTime.MinValue
    End Sub

End Class
