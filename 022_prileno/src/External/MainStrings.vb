' Written for the prileno.vVECommonLib library, which no part holds: the shared strings of the connectors, read from
' the MainStringResources of vVEResources (006) as VEConnector reads them.
Namespace Global.prileno.vVECommonLib

    Public NotInheritable Class MainStrings

        Private Shared s_Resources As System.Resources.ResourceManager

        Public Shared Function GetString(ByVal Name As String) As String
            If s_Resources Is Nothing Then
                s_Resources = New System.Resources.ResourceManager("prileno.vVEResources.MainStringResources", System.Reflection.Assembly.Load("vVEResources"))
            End If
            Return s_Resources.GetString(Name)
        End Function

    End Class

End Namespace
