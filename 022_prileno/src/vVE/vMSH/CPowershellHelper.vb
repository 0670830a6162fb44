' Runs PowerShell commands and an embedded script on a remote server over WSMan, reusing
' connections across instances. Runspace pools and single runspaces are kept in shared
' dictionaries keyed by the concatenation of server name, user name and password, so every
' instance built with the same three values uses the same pool. Constructors and Init only record
' the credentials and register the key with a Nothing pool. ExecuteCommands and ExecuteScript call
' OpenRunspacePool first, which probes the stored pool and creates and opens a new one when it is
' missing or unusable. PrepareForSCVMM checks a connection by adjusting the execution policy and
' querying the server, and it discards the pool when that query returns nothing.
#Region "Imports"
Imports System.Collections.ObjectModel
Imports System.Management.Automation
Imports System.Management.Automation.Runspaces
Imports prileno.vCCAPI
Imports prileno.selbeTixCommonLib
Imports prileno.vVECommonLib
Imports prileno.vVEDataAccessSQLServer
Imports System.Reflection
Imports System.IO
Imports System.Security
#End Region

Namespace vVE.vMSH
''' <summary>
''' This class provides functions to execute powershell scripts.
''' </summary>
''' <remarks></remarks>
Public Class CPowershellHelper : Implements IDisposable

#Region "Constants"
    Public Const USERUNSPACEPOOLS As Boolean = True
    Private Const DEBUG_VERBOSE_LOCAL As Boolean = False
    ''' <summary>
    ''' Upper bound passed to CreateRunspacePool, so each pool holds between 1 and 2 remote
    ''' runspaces; further invocations on the same pool wait for a free one.
    ''' </summary>
    Private Const MAXAVAILABLERUNSPACES As Integer = 2
    Private Const MINOPENRUNSPACES As Integer = 2
#End Region

#Region "Private Shared variables"
    Private Shared m_RSCount As Int32 = 0 ' count of Psrunspaces that wil be created 
    ''' <summary>
    ''' Connected hosts: Dictionary(Of HostKey, PSRunspacePool)
    ''' HostKey = Server & Username & Password
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared m_colRunspacePools As New Dictionary(Of String, RunspacePool)
    Private Shared m_colRunspaces As New Dictionary(Of String, Runspace)
#End Region

#Region "Properties"
    ''' <summary>
    ''' Connected hosts: Dictionary(Of HostKey, PSRunspacePool)
    ''' HostKey = Server & Username & Password
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property PSRunspacePools As Dictionary(Of String, RunspacePool)
        Get
            Return m_colRunspacePools
        End Get
    End Property
    Public Shared ReadOnly Property PSRunspaces(Optional RSIndex As Integer = 0) As Dictionary(Of String, Runspace)
        Get
            Return m_colRunspaces
        End Get
    End Property

    Private m_VirtualEnvironment As VirtualEnvironment
    Public Property VirtualEnvironment() As VirtualEnvironment
        Get
            Return m_VirtualEnvironment
        End Get
        Private Set(ByVal value As VirtualEnvironment)
            m_VirtualEnvironment = value
        End Set
    End Property

    ' The Hyper-V Server the Runspace is connected to:
    Private m_Servername As String
    Public Property ConnectedAddress() As String
        Get
            Return m_Servername
        End Get
        Private Set(ByVal value As String)
            m_Servername = value
        End Set
    End Property

    Private m_Username As String
    Public Property Username() As String
        Get
            Return m_Username
        End Get
        Private Set(ByVal value As String)
            m_Username = value
        End Set
    End Property

    Private m_Password As String
    Public Property Password() As String
        Get
            Return m_Password
        End Get
        Private Set(ByVal value As String)
            m_Password = value
        End Set
    End Property

    ''' <summary>
    ''' Connected hosts: Dictionary(Of HostKey, PSRunspacePool)
    ''' HostKey = Server & Username & Password
    ''' </summary>
    ''' <remarks></remarks>
    Public Property PSRunspacePool As RunspacePool
        Get
            ' Item throws KeyNotFoundException for an absent key, so this getter relies on
            ' AddRunspace having registered the key; before any pool is opened it returns the
            ' Nothing placeholder. Example: server srv, user usr, password pwd give the key
            ' srvusrpwd.
            Dim strKey As String = m_Servername & m_Username & m_Password
            PSRunspacePool = m_colRunspacePools.Item(strKey)
        End Get
        Private Set(ByVal value As RunspacePool)
            Dim strKey As String = m_Servername & m_Username & m_Password
            ' Item assignment adds or replaces, so storing Nothing keeps the key registered while
            ' dropping the pool for every instance that shares it.
            m_colRunspacePools.Item(strKey) = value
        End Set
    End Property
    ' PowerShell Runspace
    Public Property PSRunspace(Optional RSIndex As Integer = 0) As Runspace
        Get
            Dim strKey As String = m_Servername & m_Username & m_Password
            Dim rs As Runspace = Nothing
            ' TryGetValue leaves rs as Nothing when no runspace is stored yet, so unlike the pool
            ' getter this never throws. The index is not part of the key, so every index resolves
            ' to the same runspace.
            m_colRunspaces.TryGetValue(strKey, rs)
            Return rs
        End Get
        Private Set(ByVal value As Runspace)
            Dim strKey As String = m_Servername & m_Username & m_Password
            m_colRunspaces.Item(strKey) = value
        End Set
    End Property

#End Region

#Region "New / Init"

    Public Sub New(p_VirtualEnvironment As VirtualEnvironment)

        Init(p_VirtualEnvironment)

    End Sub

    ''' <summary>
    ''' Instances made this way have no VirtualEnvironment; that property stays Nothing.
    ''' </summary>
    Public Sub New(Servername As String, Username As String, Password As String)
        AddRunspace(Servername, Username, Password)

    End Sub

    ''' <summary>
    ''' Initialize Host connection
    ''' </summary>
    ''' <param name="p_VirtualEnvironment">Host to connect</param>
    ''' <remarks></remarks>
    Public Sub Init(p_VirtualEnvironment As VirtualEnvironment)
        AddRunspace(p_VirtualEnvironment.ServerAddress, p_VirtualEnvironment.Username, p_VirtualEnvironment.Password)
        m_VirtualEnvironment = p_VirtualEnvironment
    End Sub

    ''' <summary>
    ''' Records the credentials that every key and connection of this instance is built from. It
    ''' registers the key with a Nothing pool so the PSRunspacePool getter can read it; an existing
    ''' entry, possibly an open pool, is kept and shared.
    ''' </summary>
    Private Sub AddRunspace(Servername As String, Username As String, Password As String)

        m_Servername = Servername
        m_Username = Username
        m_Password = Password

        ' Register the host key if it is not known yet
        Dim strKey As String = m_Servername & m_Username & m_Password
        If Not m_colRunspacePools.ContainsKey(strKey) Then
            m_colRunspacePools.Add(strKey, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Method to set environment variable and check the connection for the specific Host.
    ''' </summary>
    ''' <returns>True if valid</returns>
    ''' <remarks></remarks>
    Public Function PrepareForSCVMM() As Boolean

        Try
            Dim col As Collection(Of PSObject)

            ' Set PowerShell Execution Policy to enable the scripting for the scipt files on the remote PowerShell server.
            ' PowerShell Policy will be set for the current process and all its children. 
            ' The policy change will revert when the current process is terminated and thus set for each new process separately.
            col = ExecuteCommand("Get-ExecutionPolicy")
            ' Only the first returned value is compared with Unrestricted, and nothing is changed
            ' when the query returns no output.
            If col.Count > 0 Then
                If Not col.Item(0).ToString = "Unrestricted" Then
                    col = ExecuteCommand("Set-ExecutionPolicy unrestricted -force -scope Process")
                End If
            End If

            ' Single quotes in the server name are doubled so it stays one quoted PowerShell
            ' string, e.g. O'Hara becomes 'O''Hara'. ErrorAction Stop turns a failed lookup into a
            ' terminating error.
            col = ExecuteCommand("Get-SCVMMServer '" & Replace(m_Servername, "'", "''") & "' -ErrorAction Stop")

            If col Is Nothing OrElse col.Count = 0 Then
                ' Opening a PSRunspacePool fails if specified credentials are wrong
                ' Dispose this PSRunspacePool
                Dim Key As String = m_Servername & m_Username & m_Password
                Dim PSRunspacePool As RunspacePool = Nothing
                ' The local variable shadows the PSRunspacePool property. After Remove the key is
                ' gone, so the PSRunspacePool getter throws for this instance until Init registers
                ' the key again.
                If PSRunspacePools.TryGetValue(Key, PSRunspacePool) Then
                    PSRunspacePool.Close()
                    PSRunspacePools.Remove(Key)
                End If

                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns True only for a pool that is in the Opened state and can also run Get-Date. Any
    ''' exception from that probe is swallowed and yields False, so a pool whose credentials were
    ''' rejected counts as unavailable.
    ''' </summary>
    Public Function IsPowerShellAvailable() As Boolean
        ' Opening a PSRunspacePool fails if specified credentials are wrong
        If Not PSRunspacePool Is Nothing AndAlso PSRunspacePool.RunspacePoolStateInfo.State = RunspacePoolState.Opened Then
            ' Check whether this RunspacePool is valid
            Try
                Using PowerShell As PowerShell = PowerShell.Create
                    PowerShell.RunspacePool = PSRunspacePool
                    PowerShell.Commands().AddScript("Get-Date")
                    PowerShell.Invoke()
                    Return True
                End Using
            Catch ex As Exception
            End Try
        End If
        Return False

    End Function

    Public Sub OpenRunspacePool()
        If Not PSRunspacePool Is Nothing Then
            ' A pool that is still connecting gets one five-second wait. If it is still not usable
            ' after that, the probe fails and the pool is replaced.
            If PSRunspacePool.RunspacePoolStateInfo.State = RunspacePoolState.Opening Then
                System.Threading.Thread.Sleep(5000)
            End If
            If IsPowerShellAvailable() Then
                Return
            Else
                ' The shared entry is set to Nothing even when Close throws, so the code below
                ' always builds a new pool.
                Try
                    PSRunspacePool.Close()
                    PSRunspacePool = Nothing
                Catch ex As Exception
                    PSRunspacePool = Nothing
                End Try
            End If
        End If

        ' The PSCredential constructor takes the password as a SecureString, so the plain password
        ' is copied in one character at a time.
        Dim SecureStringPassword As New SecureString
        For Each c As Char In m_Password.ToCharArray()
            SecureStringPassword.AppendChar(c)
        Next

        Dim PSCredential As New PSCredential(m_Username, SecureStringPassword)

        Dim ConnectionInfo As New WSManConnectionInfo(New Uri(String.Format("http://{0}:5985/wsman", m_Servername)), "http://schemas.microsoft.com/powershell/Microsoft.PowerShell", PSCredential)
        ConnectionInfo.AuthenticationMechanism = AuthenticationMechanism.Kerberos
        ConnectionInfo.ProxyAuthentication = AuthenticationMechanism.Negotiate

        PSRunspacePool = RunspaceFactory.CreateRunspacePool(1, MAXAVAILABLERUNSPACES, ConnectionInfo)

        ' Open is synchronous. If it throws, the unopened pool stays stored under the key, and the
        ' next call finds it unusable and replaces it.
        PSRunspacePool.Open()

    End Sub

    ''' <summary>
    ''' Same reuse pattern as OpenRunspacePool, but for a single runspace, which counts as usable on
    ''' its Opened state alone without a probe command.
    ''' </summary>
    Public Sub OpenRunspace()
        If Not PSRunspace(0) Is Nothing Then
            If PSRunspace(0).RunspaceStateInfo.State = RunspaceState.Opening Then
                ' Wait 5 seconds to recheck runspace
                System.Threading.Thread.Sleep(5000)
            End If
            If PSRunspace(0).RunspaceStateInfo.State = RunspaceState.Opened Then
                Return
            Else
                ' Connect new runspace
                Try
                    PSRunspace(0).Close()
                    PSRunspace(0) = Nothing
                Catch ex As Exception
                    PSRunspace(0) = Nothing
                End Try
            End If
        End If
        PSRunspace(0) = RunspaceFactory.CreateRunspace(GetWSManConnectionInfo())
        PSRunspace(0).Open()
    End Sub

    Public Sub CloseRunspace()
    End Sub

#End Region

#Region "Invoking PowerShell Commands"

    Public Function ExecuteCommand(p_Command As String, Optional p_ExpandEnvironmentVariables As Boolean = False) As Collection(Of PSObject)
        If p_ExpandEnvironmentVariables Then
            ' References such as %USERNAME% are expanded from the local process environment before
            ' the command is sent, so they carry local values, not remote ones.
            p_Command = Environment.ExpandEnvironmentVariables(p_Command)
        End If

        Return ExecuteCommands(New String() {p_Command})
    End Function

    ''' <summary>
    ''' The commands are joined with | into one pipeline, e.g. Get-VM and Select Name become
    ''' Get-VM|Select Name, so each command's output feeds the next.
    ''' </summary>
    Public Function ExecuteCommands(p_Commands As String()) As Collection(Of PSObject)

        OpenRunspacePool()

        Using PowerShell As PowerShell = PowerShell.Create()
            PowerShell.RunspacePool = PSRunspacePool
            ' The module name is formatted into the PSSC_ImportModule resource text and added
            ' ahead of the commands in the same invocation, so its cmdlets are loaded in whichever
            ' pooled runspace runs them.
            PowerShell.Commands.AddScript(String.Format(My.Resources.PSSC_ImportModule, "virtualmachinemanager"))
            PowerShell.Commands.AddScript(String.Join("|", p_Commands))
            ExecuteCommands = PowerShell.Invoke()
        End Using

    End Function

    ''' <summary>
    ''' Loads the embedded GetNetworksOfHost.ps1 resource and runs it after the same module import
    ''' that ExecuteCommands uses. The reader detects the encoding from a byte order mark. When the
    ''' resource is missing or empty, nothing is invoked and the function returns Nothing.
    ''' </summary>
    Public Function ExecuteScript() As Collection(Of PSObject)

        OpenRunspacePool()

        Dim ScriptContents As String = Nothing
        Dim Stream = Assembly.GetExecutingAssembly.GetManifestResourceStream("prileno.GetNetworksOfHost.ps1")
        If Not Stream Is Nothing Then
            Dim reader As StreamReader = Nothing
            Try
                reader = New StreamReader(Stream, True)
                ScriptContents = reader.ReadToEnd()
            Finally
                If reader IsNot Nothing Then
                    reader.Close()
                End If
            End Try
        End If

        If Not String.IsNullOrEmpty(ScriptContents) Then
            Using PowerShell As PowerShell = PowerShell.Create()
                PowerShell.RunspacePool = PSRunspacePool
                Using VersionStream As System.IO.Stream = Assembly.GetExecutingAssembly.GetManifestResourceStream("prileno.Version.xml")
                End Using

                PowerShell.Commands.AddScript(String.Format(My.Resources.PSSC_ImportModule, "virtualmachinemanager"))
                PowerShell.Commands.AddScript(String.Join("|", ScriptContents))
                ExecuteScript = PowerShell.Invoke()
            End Using
        End If

    End Function

    ''' <summary>
    ''' Produces one string per result, in result order. It returns Nothing, not an empty array,
    ''' when the results are Nothing or empty.
    ''' </summary>
    Public Shared Function ConvertResultsToStringArray(p_Results As Collection(Of PSObject), Optional p_PropertyName As String = Nothing) As String()

        If p_Results Is Nothing OrElse p_Results.Count = 0 Then Return Nothing

        Dim Retval(p_Results.Count - 1) As String

        Dim index As Integer
        For Each ResultValue As PSObject In p_Results
            If String.IsNullOrEmpty(p_PropertyName) Then
                Try
                    ' When the base object is not a String, DirectCast throws and the first
                    ' string-typed note property is used instead. For example, a result whose only
                    ' string note property is Name yields its Name; a result with none leaves its
                    ' slot Nothing.
                    Retval(index) = DirectCast(ResultValue.BaseObject, String)
                Catch ex As Exception
                    For Each Prop As PSPropertyInfo In ResultValue.Properties
                        If TypeOf Prop Is PSNoteProperty AndAlso Prop.TypeNameOfValue = "System.String" Then
                            Retval(index) = DirectCast(Prop.Value, String)
                            Exit For
                        End If
                    Next
                End Try
            Else
                ' The named property must exist on each result and hold a String or Nothing;
                ' otherwise the lookup or the cast throws and no array is returned.
                Retval(index) = DirectCast(ResultValue.Properties(p_PropertyName).Value, String)
            End If
            index += 1
        Next

        Return Retval
    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Builds the same Kerberos WSMan connection as OpenRunspacePool, here for the single runspace
    ''' that OpenRunspace creates.
    ''' </summary>
    Private Function GetWSManConnectionInfo() As WSManConnectionInfo
        Dim SecureStringPassword As New SecureString
        For Each c As Char In m_Password.ToCharArray()
            SecureStringPassword.AppendChar(c)
        Next

        Dim PSCredential As New PSCredential(m_Username, SecureStringPassword)

        Dim ConnectionInfo As New WSManConnectionInfo(New Uri(String.Format("http://{0}:5985/wsman", m_Servername)), "http://schemas.microsoft.com/powershell/Microsoft.PowerShell", PSCredential)
        ConnectionInfo.AuthenticationMechanism = AuthenticationMechanism.Kerberos
        ConnectionInfo.ProxyAuthentication = AuthenticationMechanism.Negotiate

        Return ConnectionInfo
    End Function

#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Because this local flag is False, the close branch is never taken. Disposing only marks
        ' the instance, and the shared runspace and pool stay in the dictionaries for other
        ' instances with the same key.
        Dim UseUSERUNSPACEPOOLS As Boolean = False
        If Not Me.disposedValue Then
            If UseUSERUNSPACEPOOLS And disposing Then
                ' Prevent from cashing on closed PS Runspace
                If Not PSRunspace(0) Is Nothing Then
                    Try
                        PSRunspace(0).Close()
                    Catch ex As Exception
                    End Try
                End If

                If Not PSRunspacePool Is Nothing Then

                    Try
                        PSRunspacePool.Close()
                    Catch ex As Exception
                    End Try

                End If

            End If

        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


#End Region

End Class
End Namespace
