''' <summary>
''' An empty public class with no members or behaviour.
''' </summary>
Public Class VMDeclarations

End Class
