''' <summary>
''' Bundles a result code, starting at UnKnown, with source and target machines, both Nothing, and
''' an error text and task identifier, both initially empty.
''' </summary>
Public Class CopyResult

    ' Class used as result of FSCopy and Clone Functions ' 

    Public Result As CloneCreateResults
    Public TargetMachine As VirtualMachine
    Public ErrorDescription As String
    Public TaskIdentifier As String
    Public SourceMachine As VirtualMachine

    Public Sub New()
        Me.Result = CloneCreateResults.UnKnown
        Me.TargetMachine = Nothing
        Me.ErrorDescription = String.Empty
        Me.TaskIdentifier = String.Empty
        Me.SourceMachine = Nothing
    End Sub


End Class
