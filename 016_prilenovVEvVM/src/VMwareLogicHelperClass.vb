Imports System.Windows.Forms
Imports prileno.Win32APICommonLib.vWin32Msi
Imports prileno.vVE.vVM.Frontend

''' <summary>
''' Helper class for the console functions of virtual machines
''' </summary>
''' <remarks>
''' This class contains frontend functions (<see cref="GetConsole"/>, <see cref="SendCAD"/>, ...)
''' </remarks>
Public Class VMwareLogicHelperClass

#Region "Global Resources and helper function"

    Private Shared m_resMain As System.Resources.ResourceManager
    ''' <summary>
    ''' Gets or Sets the resourcemanager for vVELogic.MainStringResources
    ''' </summary>
    ''' <value>New resourcemanager or <c>Nothing</c></value>
    ''' <returns>resourcemanager</returns>
    ''' <remarks>
    ''' Called internally at runtime to translate resourcestrings
    ''' </remarks>
    Private Shared Property MainResources() As System.Resources.ResourceManager
        Get
            ' Created on first use from the resource assembly loaded by name. If that assembly
            ' cannot be loaded, the first access throws.
            If m_resMain Is Nothing Then m_resMain = New System.Resources.ResourceManager("prileno.vVEResources.MainStringResources", _
                Reflection.Assembly.Load("vVEResources"))
            Return m_resMain
        End Get
        Set(ByVal value As System.Resources.ResourceManager)
            m_resMain = value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Embeds an active console of the requested virtual machine into the given control
    ''' </summary>
    ''' <param name="VMwareEnvironment">The ESX server, where the requested virtual machine resides</param>
    ''' <param name="VMIdentifier">Unique identifier as string of the requested virtual machine</param>
    ''' <param name="ParentControl">The control object, where the console control should be embedded</param>
    ''' <returns>GetConsoleResult</returns>
    ''' <remarks>
    ''' A successful result of this function requires the client-side installation of the vsphere client software.
    ''' </remarks>
    Public Shared Function GetConsole(ByVal VMwareEnvironment As ESXEnvironment, ByVal VMIdentifier As String, ByRef ParentControl As Control) As GetConsoleResult
        'Create the return object
        Dim Result As New GetConsoleResult
        'Select the version of the console control on the base of the version of the vSphere client software
        Dim vec As ESXConsoleControlBase
        ' Any version not listed here, including vSphere60, ends as FailedUnsupported before a
        ' ticket is requested or a control is connected.
        Select Case VMwareEnvironment.ConnectedVersion
            Case VirtualEnvironmentVersion.VMware_4_0_0, VirtualEnvironmentVersion.VMware_4_1_0
                vec = New ESXConsoleControl41
            Case VirtualEnvironmentVersion.VMware_5_0_0
                vec = New ESXConsoleControl50
            Case VirtualEnvironmentVersion.VMware_5_1_0
                vec = New ESXConsoleControl51
            Case VirtualEnvironmentVersion.VMware_5_5_0
                vec = New ESXConsoleControl55
            Case Else
                Result.ErrorDescription = MainResources.GetString("MessageVersionNotSupported")
                Result.Result = FunctionResults.VersionNotSupported
                Return Result
        End Select
        ' Errors from ticket, connect and lookup are turned into a result code and message instead
        ' of being thrown to the caller.
        Try
            Dim CloneTicket = VMwareEnvironment.AcquireCloneTicket
            If String.IsNullOrEmpty(CloneTicket) Then
                'Ticket could not be retrieved
                Result.ErrorDescription = String.Format(MainResources.GetString("ErrorConnectEnvironment"), VMwareEnvironment.MyType.ToString, VMwareEnvironment.ConnectedAddress)
                Result.Result = FunctionResults.CannotConnectEnvironment
                ' Leaves the Try without connecting, so the FailedConnect result is returned.
                Exit Try
            End If
            vec.Connect(VMwareEnvironment.ConnectedAddress, CloneTicket, VMIdentifier, ParentControl)
            ' This runs after the console is already connected. If the lookup throws, the general
            ' handler reports ErrorOccurred.
            Result.VMObject = VMwareEnvironment.GetVirtualMachineOrTemplate(VMIdentifier, True)
            Result.Result = FunctionResults.Complete
        Catch ex As Runtime.InteropServices.COMException
            ' The code 0x80040154 is the COM "class not registered" result, which means the
            ' console control of the required client version is not installed, so it is reported
            ' as a missing client rather than a general COM error.
            If ex.Message.IndexOf("0x80040154") > 0 Then
                Result.ErrorDescription = String.Format(MainResources.GetString("ErrorMissingVSphereClient"), vec.vSphereClientVersion, VMwareEnvironment.ConnectedAddress)
                Result.Result = FunctionResults.ConsolePrerequisitesNotInstalled
            Else
                Result.ErrorDescription = ex.Message
                Result.Result = FunctionResults.COMErrorOccurred
            End If
        Catch ex As IO.FileNotFoundException
            'This Exceptions occurs if .net cant find the missing file. In this context the interoperability library
            Dim DisplayVersion As String = Nothing, ProductGuid As String = Nothing, InstallDate As String = Nothing
            ' A missing file is told apart from a missing client by the product code. Only an
            ' installed client leads on to the interop file checks below.
            If IsProductInstalled(vec.vSphereClientProductCode, DisplayVersion, ProductGuid, InstallDate) Then
                'The required vSphere client is installed but some files are missing. Check if the expected interop files exist
                Dim ASSEMBLYFILE = String.Format("{0}\{1}\AxInterop.VMwareRemoteConsoleTypeLib.dll", Application.StartupPath, vec.VSphereInteropAssemblyFolder)
                Dim INTEROPFILE = String.Format("{0}\{1}\Interop.VMwareRemoteConsoleTypeLib.dll", Application.StartupPath, vec.VSphereInteropAssemblyFolder)
                If Not System.IO.File.Exists(ASSEMBLYFILE) Then
                    Result.ErrorDescription = String.Format(MainResources.GetString("ErrorMissingFile"), ASSEMBLYFILE)
                    Result.MissingFile = ASSEMBLYFILE
                    Result.Result = FunctionResults.FileNotFound
                ElseIf Not System.IO.File.Exists(INTEROPFILE) Then
                    Result.ErrorDescription = String.Format(MainResources.GetString("ErrorMissingFile"), INTEROPFILE)
                    Result.MissingFile = INTEROPFILE
                    Result.Result = FunctionResults.FileNotFound
                Else
                    Result.ErrorDescription = ex.Message
                    Result.Result = FunctionResults.ErrorOccurred
                End If

            Else
                Result.ErrorDescription = String.Format(MainResources.GetString("ErrorMissingVSphereClient"), vec.vSphereClientVersion, VMwareEnvironment.ConnectedAddress)
                Result.Result = FunctionResults.ConsolePrerequisitesNotInstalled
            End If
        Catch ex As Exception
            Result.ErrorDescription = ex.Message
            Result.Result = FunctionResults.ErrorOccurred
        End Try

        ' Drops the cached resource manager, so the next use of MainResources creates a new one.
        ' The unsupported-version return above leaves the cache in place.
        m_resMain = Nothing

        Return Result
    End Function

    ''' <summary>
    ''' Provides a list of installed vCenter client versions
    ''' </summary>
    ''' <returns>List of strings</returns>
    Public Shared Function GetInstalledvSphereClientVersions() As List(Of String)
        GetInstalledvSphereClientVersions = New List(Of String)
        Dim InstallDate As String = Nothing, ProductGuid As String = Nothing, DisplayVersion As String = Nothing, ProductCode As String = Nothing
        ' The order of this list is the order of the returned versions. Only versions found
        ' installed are added, so the list may be empty.
        For Each Environment As VirtualEnvironmentVersion In {VirtualEnvironmentVersion.VMware_4_1_0, VirtualEnvironmentVersion.VMware_5_0_0, VirtualEnvironmentVersion.VMware_5_1_0, VirtualEnvironmentVersion.VMware_5_5_0, VirtualEnvironmentVersion.VMware_6_0_0}
            ' The output values are cleared on each pass, so values from an earlier product cannot
            ' carry over into this one.
            DisplayVersion = Nothing : ProductGuid = Nothing : InstallDate = Nothing
            ProductCode = GetvSphereClientProductCode(Environment)
            If IsProductInstalled(ProductCode, DisplayVersion, ProductGuid, InstallDate) Then
                GetInstalledvSphereClientVersions.Add(DisplayVersion)
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns the productcode of the vSphere client that contains the controls of the requested vCenter server version.
    ''' </summary>
    ''' <param name="environmentVersion">vCenter server version</param>
    ''' <returns>The productcode, or <c>Nothing</c> if the version is unknown</returns>
    Private Shared Function GetvSphereClientProductCode(environmentVersion As VirtualEnvironmentVersion) As String
        ' Versions without a case fall through and return Nothing.
        Select Case environmentVersion
            Case VirtualEnvironmentVersion.VMware_4_1_0
                'VMware VI Client version 4.1.0
                Return "{A0B433B1-941D-46F5-AE59-286263534232}"
            Case VirtualEnvironmentVersion.VMware_5_0_0
                'VMware vSphere Client version 5.0.0
                Return "{04805AB6-F757-496A-8D56-37A0FC5FF6F3}"
            Case VirtualEnvironmentVersion.VMware_5_1_0
                'VMware vSphere Client version 5.1.0
                Return "{09DC364B-A77A-49A0-972B-E43F0DACC5E3}"
            Case VirtualEnvironmentVersion.VMware_5_5_0
                'VMware vSphere Client version 5.5.0
                Return "{4CFB0494-2E96-4631-8364-538E2AA91324}"
            Case VirtualEnvironmentVersion.VMware_6_0_0
                'VMware vSphere Client version 6.0.0
                Return "{593390AC-CACE-4278-AA77-350012BF10B1}"
        End Select
    End Function

    ''' <summary>
    ''' Sends Ctrl+Alt+Del to the first console control among the direct children of ParentControl
    ''' and returns its result. It returns False when ParentControl is Nothing or holds no console
    ''' control.
    ''' </summary>
    Public Shared Function SendCAD(ByRef ParentControl As Control) As Boolean
        If ParentControl Is Nothing OrElse ParentControl.Controls Is Nothing Then
            Return False
        End If
        For Each Item In ParentControl.Controls
            If TypeOf Item Is ESXConsoleControlBase Then
                Return CType(Item, ESXConsoleControlBase).SendControlAltDelete
            End If
        Next
    End Function

End Class

''' <summary>
''' Each guest family is bracketed by Start and End markers, e.g. Linux guests use 2 to 35 between
''' StartLinux = 1 and EndLinux = 36. New members belong inside their family's bracket, and the End
''' marker must move up with them.
''' </summary>
Public Enum GuestOsIdentifier As Integer
    None = 0
    StartLinux = 1
    rhel6Guest = 2
    rhel6_64Guest = 3
    rhel5Guest = 4
    rhel5_64Guest = 5
    rhel4Guest = 6
    rhel4_64Guest = 7
    rhel3Guest = 8
    rhel3_64Guest = 9
    rhel2Guest = 10
    centosGuest = 11
    centos64Guest = 12
    oracleLinuxGuest = 13
    oracleLinux64Guest = 14
    sles11Guest = 15
    sles11_64Guest = 16
    sles10Guest = 17
    sles10_64Guest = 18
    slesGuest = 19
    sles64Guest = 20
    oesGuest = 21
    asianux3Guest = 22
    asianux3_64Guest = 23
    debian5Guest = 24
    debian5_64Guest = 25
    debian4Guest = 26
    debian4_64Guest = 27
    ubuntuGuest = 28
    ubuntu64Guest = 29
    other26xLinuxGuest = 30
    other26xLinux64Guest = 31
    other24xLinuxGuest = 32
    other24xLinux64Guest = 33
    otherLinuxGuest = 34
    otherLinux64Guest = 35
    EndLinux = 36
    StartMicrosoftWindows = 998
    windows8Server64Guest = 999
    windows8Guest = 1000
    windows8_64Guest = 1001
    windows7Server64Guest = 1002
    winLonghornGuest = 1003
    winLonghorn64Guest = 1004
    windows7Guest = 1005
    windows7_64Guest = 1006
    winVistaGuest = 1007
    winVista64Guest = 1008
    winNetEnterpriseGuest = 1009
    winNetEnterprise64Guest = 1010
    winNetDatacenterGuest = 1011
    winNetDatacenter64Guest = 1012
    winNetStandardGuest = 1013
    winNetStandard64Guest = 1014
    winNetWebGuest = 1015
    winNetBusinessGuest = 1016
    winXPProGuest = 1017
    winXPPro64Guest = 1018
    win2000AdvServGuest = 1019
    win2000ServGuest = 1020
    win2000ProGuest = 1021
    winNTGuest = 1022
    win98Guest = 1023
    win95Guest = 1024
    win31Guest = 1025
    EndMicrosoftWindows = 1026
    StartNovell = 2001
    netware5Guest = 2002
    netware6Guest = 2003
    EndNovell = 2004
    StartSolaris = 3001
    solaris8Guest = 3002
    solaris9Guest = 3003
    solaris10Guest = 3004
    solaris10_64Guest = 3005
    EndSolaris = 3006
    StartOther = 10001
    freebsd64Guest = 10002
    freebsdGuest = 10003
    eComStationGuest = 10004
    os2Guest = 10005
    openServer5Guest = 10006
    unixWare7Guest = 10007
    dosGuest = 10008
    otherGuest = 10009
    otherGuest64 = 10010
    EndOther = 10011
End Enum
