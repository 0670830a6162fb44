' Runs code under another Windows account. The constructor logs the given user on through
' LogonUser, duplicates the resulting token, wraps the copy in a WindowsIdentity and starts
' impersonating it, keeping only the returned context. Dispose undoes that context, so code runs
' as that user from construction until Dispose. Each failed step throws a Win32Exception built
' from the last Win32 error code, and then the constructor itself throws.
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports System.ComponentModel

Public Class CImpersonator
    Implements IDisposable

    Enum LogonType As Integer
        LOGON32_LOGON_INTERACTIVE = 2
        LOGON32_LOGON_NETWORK = 3
        LOGON32_LOGON_BATCH = 4
        LOGON32_LOGON_SERVICE = 5
        LOGON32_LOGON_UNLOCK = 7
        LOGON32_LOGON_NETWORK_CLEARTEXT = 8
        LOGON32_LOGON_NEW_CREDENTIALS = 9
    End Enum

    Private Const LOGON32_PROVIDER_DEFAULT As Integer = 0

    ''' <summary>
    ''' Set only when impersonation succeeds. It stays Nothing otherwise, which is what
    ''' UndoImpersonation checks before calling Undo.
    ''' </summary>
    Private impersonationContext As WindowsImpersonationContext = Nothing

    ''' <summary>
    ''' SetLastError lets Marshal.GetLastWin32Error report why a call returned zero or False, and
    ''' each Throw in ImpersonateValidUser depends on that.
    ''' </summary>
    <DllImport("advapi32.dll", SetLastError:=True)> _
    Private Shared Function LogonUser(ByVal lpszUserName As String,
                                      ByVal lpszDomain As String,
                                      ByVal lpszPassword As String,
                                      ByVal dwLogonType As Integer,
                                      ByVal dwLogonProvider As Integer,
                                      ByRef phToken As IntPtr) As Integer
    End Function

    <DllImport("advapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function DuplicateToken(ByVal hToken As IntPtr,
                                           ByVal impersonationLevel As Integer,
                                           ByRef hNewToken As IntPtr) As Integer
    End Function

    <DllImport("advapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function RevertToSelf() As Boolean
    End Function

    <DllImport("kernel32.dll", CharSet:=CharSet.Auto)> _
    Private Shared Function CloseHandle(ByVal handle As IntPtr) As Boolean
    End Function

    Private Sub ImpersonateValidUser(ByVal userName As String,
                                     ByVal domain As String,
                                     ByVal password As String,
                                     ByVal logonKind As LogonType)
        Dim tempWindowsIdentity As WindowsIdentity = Nothing
        Dim token As IntPtr = IntPtr.Zero
        Dim tokenDuplicate As IntPtr = IntPtr.Zero

        Try
            ' Reverting first makes the logon and the duplication run under the process's own
            ' identity rather than under any impersonation already active on this thread.
            If RevertToSelf() Then

                ' LogonUser returns nonzero on success and writes the new token handle into token.
                If LogonUser(userName, domain, password, logonKind, LOGON32_PROVIDER_DEFAULT, token) <> 0 Then

                    If DuplicateToken(token, 2, tokenDuplicate) <> 0 Then

                        tempWindowsIdentity = New WindowsIdentity(tokenDuplicate)
                        impersonationContext = tempWindowsIdentity.Impersonate()
                    Else
                        Throw New Win32Exception(Marshal.GetLastWin32Error())
                    End If
                Else
                    Throw New Win32Exception(Marshal.GetLastWin32Error())
                End If
            Else
                Throw New Win32Exception(Marshal.GetLastWin32Error())
            End If
        Finally
            ' The Finally runs on success and after every Throw, so neither handle nor the
            ' temporary identity outlives this method; impersonationContext is the only thing
            ' kept.
            If token <> IntPtr.Zero Then
                CloseHandle(token)
            End If
            If tokenDuplicate <> IntPtr.Zero Then
                CloseHandle(tokenDuplicate)
            End If
            If tempWindowsIdentity IsNot Nothing Then
                tempWindowsIdentity.Dispose()
            End If
        End Try
    End Sub

    Private Sub UndoImpersonation()
        If Not impersonationContext Is Nothing Then impersonationContext.Undo()
    End Sub

    Public Sub New(ByVal userName As String, ByVal domainName As String, ByVal password As String, ByVal logontype As LogonType)
        ImpersonateValidUser(userName, domainName, password, logontype)
    End Sub

    ''' <summary>
    ''' A failed constructor leaves no instance, so this is only reached after impersonation has
    ''' begun.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        UndoImpersonation()
    End Sub
End Class
