''' <summary>
''' Carries the state of a queued task: TaskItem holds its identity, progress, state and error text,
''' and TaskItemComplete adds descriptions, the requesting user and queued, start and end times.
''' Construction runs Clear, so the base strings start as String.Empty. Both ToString overrides
''' build one comma-separated line of Name:value pairs, with the subclass appending its fields after
''' the base ones. Clone and Copy duplicate a TaskItemComplete field by field.
''' </summary>
Public Class TaskItem

    Public Progress As Integer
    Public TaskIdentifier As String
    Public ErrorMessage As String
    Public EntityIdentifier As String
    Public EntityObjectToString As String
    Public State As TaskStatus

    ''' <summary>
    ''' Clear does the initialization, so a new item equals one that has been cleared.
    ''' </summary>
    Public Sub New()

        Me.Clear()

    End Sub

    ''' <summary>
    ''' Clear can also reset an item for reuse, but it leaves the fields added by TaskItemComplete
    ''' untouched.
    ''' </summary>
    Public Sub Clear()

        Progress = 0
        ErrorMessage = String.Empty
        TaskIdentifier = String.Empty
        EntityObjectToString = String.Empty
        EntityIdentifier = String.Empty
        State = TaskStatus.Unknown

    End Sub

    ''' <summary>
    ''' A fresh item gives
    ''' "EntityIdentifier:,State:Unknown,Progress:0,EntityObjectToString:,TaskIdentifier:,ErrorMessage:",
    ''' and values are appended unescaped.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim Builder As New System.Text.StringBuilder
        Builder.Append("EntityIdentifier:")
        Builder.Append(EntityIdentifier)
        Builder.Append(",State:")
        Builder.Append(State.ToString)
        Builder.Append(",Progress:")
        Builder.Append(Progress.ToString)
        Builder.Append(",EntityObjectToString:")
        Builder.Append(EntityObjectToString)
        Builder.Append(",TaskIdentifier:")
        Builder.Append(TaskIdentifier)
        Builder.Append(",ErrorMessage:")
        Builder.Append(ErrorMessage)
        Return Builder.ToString
    End Function

End Class

Public Class TaskItemComplete
    Inherits TaskItem
    Implements ICloneable

    Public TaskDescription As String
    Public EntityName As String
    Public ReasonUsername As String
    Public StateDescription As String
    Public StartTime As Date
    Public EndTime As Date
    Public QueuedTime As Date

    Public Sub New()

        MyBase.New()

        ' Clear is the base method, so the added strings stay Nothing and the dates stay
        ' Date.MinValue until they are assigned.
        Clear()

    End Sub

    ''' <summary>
    ''' Copies all thirteen fields, and because strings are immutable, sharing their references
    ''' still gives an independent copy.
    ''' </summary>
    Overloads Function Clone() As Object Implements System.ICloneable.Clone

        Dim newTaskItemComplete As New TaskItemComplete

        With newTaskItemComplete
            .EndTime = EndTime
            .EntityIdentifier = EntityIdentifier
            .EntityName = EntityName
            .EntityObjectToString = EntityObjectToString
            .ErrorMessage = ErrorMessage
            .Progress = Progress
            .QueuedTime = QueuedTime
            .ReasonUsername = ReasonUsername
            .StartTime = StartTime
            .State = State
            .StateDescription = StateDescription
            .TaskIdentifier = TaskIdentifier
            .TaskDescription = TaskDescription
        End With

        Clone = newTaskItemComplete

    End Function

    ''' <summary>
    ''' Clone always builds a TaskItemComplete, so the DirectCast cannot fail.
    ''' </summary>
    Overloads Function Copy() As TaskItemComplete

        Return DirectCast(Me.Clone, TaskItemComplete)

    End Function

    Public Overrides Function ToString() As String
        Dim Builder As New System.Text.StringBuilder
        Builder.Append(MyBase.ToString)
        Builder.Append(",EntityName:")
        Builder.Append(EntityName)
        Builder.Append(",StateDescription:")
        Builder.Append(StateDescription)
        Builder.Append(",TaskDescription:")
        Builder.Append(TaskDescription)
        Builder.Append(",StartTime:")
        Builder.Append(StartTime.ToString)
        Builder.Append(",QueuedTime:")
        Builder.Append(QueuedTime.ToString)
        Builder.Append(",EndTime:")
        Builder.Append(EndTime.ToString)
        Builder.Append(",ReasonUsername:")
        Builder.Append(ReasonUsername)
        Return Builder.ToString
    End Function


End Class
