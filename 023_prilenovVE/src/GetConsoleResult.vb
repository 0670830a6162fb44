''' <summary>
''' Bundles a result code, starting at Unknown, with an error text, a missing file name and a
''' machine object left unset.
''' </summary>
Public Class GetConsoleResult

    Public Result As FunctionResults
    Public ErrorDescription As String
    Public MissingFile As String
    Public VMObject As VirtualMachine

    Public Sub New()
        Result = FunctionResults.Unknown
        ErrorDescription = String.Empty
        MissingFile = String.Empty
    End Sub

End Class
