''' <summary>
''' An empty public class with no members or behaviour.
''' </summary>
Public Class ESXTaskMonitor

End Class
