' Written for the vVE dialog library, which no part holds: the base of the environment administration dialogs
' (MSHDialogs), which check the connection data of an environment through its connector.
Namespace vVE.Dialogs

    Public Class DialogAdministration

        Protected ReadOnly Connector As VEConnector

        Public Sub New(ByVal Connector As VEConnector)
            Me.Connector = Connector
        End Sub

        Public Overridable Sub ValidateEnvironmentSettings(ByVal Host As String, ByVal User As String, ByVal Password As String, ByVal Port As Integer, ByRef IsValidate As Boolean)
            IsValidate = Connector.CheckEnvironmentSettings(Host, User, Password, Port)
        End Sub

    End Class

End Namespace
