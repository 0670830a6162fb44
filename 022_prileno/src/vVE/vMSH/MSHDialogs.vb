' Administration dialog for MSH environments: it gives the base dialog class a new MSHEnvironment
' and checks connection settings by connecting a separate MSHEnvironment that is disposed right
' afterwards.
Imports prileno.selbeTixCommonLib.ExceptionHandler
Imports prileno.vVE.vMSH
Imports prileno.vVECommonLib
Imports prileno.vVEDataAccessSQLServer

Namespace vVE.vMSH

Public Class MSHDialogs : Inherits prileno.vVE.Dialogs.DialogAdministration
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        MyBase.New(New MSHEnvironment)
    End Sub

    Public Overrides Sub ValidateEnvironmentSettings(ByVal Host As String, ByVal User As String, ByVal Password As String, ByVal Port As Integer, ByRef IsValidate As Boolean)
        Try
            Using env As New MSHEnvironment
                IsValidate = env.ConnectEnvironment(Host, User, Password, Port)
            End Using
        Catch ex As Exception
            ' After a failure IsValidate keeps whatever value the caller passed in, and the logged
            ' message names the environment type and the host.
            selbeTixException.LogError(selbeTixExceptionType.Type_Error, ex, selbeTixExceptionSource.Source_Dialog, String.Format(MainStrings.GetString("ErrorConnectEnvironment"), VirtualEnvironmentType.Microsoft.ToString(), Host), True)
        End Try
    End Sub


End Class

End Namespace
