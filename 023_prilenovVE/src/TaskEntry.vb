''' <summary>
''' Holds the identifiers of one task and its target virtual machine, together with the success
''' event tied to it. The constructors fill progressively more fields, and ToString renders every
''' field as one line of text.
''' </summary>
Public Class TaskEntry
    Public SuccessEvent As TaskSuccessEvent
    Public TaskIdentifier As String
    Public VMIdentifier As String
    Public VMName As String
    ''' <summary>
    ''' Only the six-argument constructor assigns this; every other constructor leaves it at -1.
    ''' </summary>
    Public VMDBIndex As Integer = -1
    ''' <summary>
    ''' No constructor sets this, so it stays 0 until a caller assigns it.
    ''' </summary>
    Public TimeStamp As Integer
    Public VirtualEnvironment As VirtualEnvironment

    Public Sub New()
    End Sub

    ''' <summary>
    ''' VMName and VirtualEnvironment stay Nothing with this overload.
    ''' </summary>
    Public Sub New(ByVal IdentifierTask As String, ByVal IdentifierVM As String, ByVal EventBySuccess As TaskSuccessEvent)
        SuccessEvent = EventBySuccess
        TaskIdentifier = IdentifierTask
        VMIdentifier = IdentifierVM
    End Sub

    ''' <summary>
    ''' Adds only the name to the three-argument form, so VirtualEnvironment stays Nothing.
    ''' </summary>
    Public Sub New(ByVal IdentifierTask As String, ByVal IdentifierVM As String, ByVal Name As String, ByVal EventBySuccess As TaskSuccessEvent)
        SuccessEvent = EventBySuccess
        TaskIdentifier = IdentifierTask
        VMIdentifier = IdentifierVM
        VMName = Name
    End Sub

    Public Sub New(ByVal IdentifierTask As String, ByVal IdentifierVM As String, ByVal Name As String, ByVal DBIndex As Integer, ByVal p_VirtualEnvironment As VirtualEnvironment, ByVal EventBySuccess As TaskSuccessEvent)
        SuccessEvent = EventBySuccess
        TaskIdentifier = IdentifierTask
        VMIdentifier = IdentifierVM
        VMName = Name
        VMDBIndex = DBIndex
        VirtualEnvironment = p_VirtualEnvironment
    End Sub

    ''' <summary>
    ''' Produces comma-separated "Name:value" pairs in a fixed field order.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim Builder As New System.Text.StringBuilder
        ' For example, VMName "a" and TaskIdentifier "t1" give text starting
        ' "VMName:a,TaskIdentifier:t1,", and an entry built without an index or timestamp ends
        ' ",VMDBIndex:-1,TimeStamp:0". Values are appended unescaped, so a comma or colon inside
        ' one appears as-is.
        Builder.Append("VMName:")
        Builder.Append(VMName)
        Builder.Append(",TaskIdentifier:")
        Builder.Append(TaskIdentifier)
        Builder.Append(",VMIdentifier:")
        Builder.Append(VMIdentifier)
        Builder.Append(",SuccessEvent:")
        Builder.Append(SuccessEvent.ToString)
        Builder.Append(",VirtualEnvironment:")
        ' StringBuilder.Append(Object) appends nothing for Nothing, so an unset environment leaves
        ' an empty value after the label.
        Builder.Append(VirtualEnvironment)
        Builder.Append(",VMDBIndex:")
        Builder.Append(VMDBIndex.ToString)
        Builder.Append(",TimeStamp:")
        Builder.Append(TimeStamp)
        Return Builder.ToString
    End Function
End Class
