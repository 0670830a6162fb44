Imports Microsoft.Win32

Namespace Global.prileno.Win32APICommonLib

    ''' <summary>
    ''' Written for the maker's Windows helper library, which no part holds: whether an installer product
    ''' is installed, read from the uninstall entries of the registry (none exist off Windows).
    ''' </summary>
    Public Module vWin32Msi

        Public Function IsProductInstalled(ByVal ProductCode As String, ByRef DisplayVersion As String, ByRef ProductGuid As String, ByRef InstallDate As String) As Boolean
            If String.IsNullOrEmpty(ProductCode) Then Return False
            For Each path As String In {"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\", "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall\"}
                Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(path & ProductCode)
                    If key IsNot Nothing Then
                        DisplayVersion = CStr(key.GetValue("DisplayVersion", String.Empty))
                        InstallDate = CStr(key.GetValue("InstallDate", String.Empty))
                        ProductGuid = ProductCode
                        Return True
                    End If
                End Using
            Next
            Return False
        End Function

    End Module

End Namespace
