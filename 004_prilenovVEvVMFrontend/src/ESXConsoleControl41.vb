Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports AxVMwareRemoteConsoleTypeLib
Imports VMwareRemoteConsoleTypeLib

Partial Public Class ESXConsoleControl41
    Inherits ESXConsoleControlBase

#Region "Member Variables"

    ''' <summary>
    ''' esx console instance
    ''' </summary>
    ''' <remarks></remarks>
    Dim WithEvents m_objConsole As AxVMwareEmbeddedRemoteConsole
    ''' <summary>
    ''' These are set by Connect and read by Reconnect.
    ''' </summary>
    Dim m_VCenterServerAddress As String
    Dim m_VMIdentifier As String

#End Region

#Region "Load Console"


    ''' <summary>
    ''' constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.


    End Sub


    ''' <summary>
    ''' returns if the console is connected to the machine
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property IsConnected() As Boolean
        Get
            ' Connect must run first; until then the console field is Nothing.
            Return Me.m_objConsole.isConnected
        End Get
    End Property

    ''' <summary>
    ''' The version, product code and interop folder are constants tied to this 4.1 console.
    ''' </summary>
    Public Overrides ReadOnly Property vSphereClientVersion As String
        Get
            Return "4.1"
        End Get
    End Property


    Public Overrides ReadOnly Property vSphereClientProductCode As String
        Get
            Return "{A0B433B1-941D-46F5-AE59-286263534232}"
        End Get
    End Property

    ''' <summary>
    ''' Returns the name of the Directory within the vImaging Installdir which contains the vSphere ESX Console InteropAssembly files for this vSphere 4.1 Console
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property VSphereInteropAssemblyFolder As String
        Get
            Return "vSphere41"
        End Get
    End Property


    ''' <summary>
    ''' connects to the vm
    ''' </summary>
    ''' <param name="vCenterServerAddress"></param>
    ''' <param name="cloneTicket"></param>
    ''' <param name="vmIdentifier"></param>
    ''' <param name="parentControl"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Connect(ByVal vCenterServerAddress As String, ByVal cloneTicket As String, ByVal vmIdentifier As String, ByVal parentControl As System.Windows.Forms.Control) As Boolean
        Dim bSucess As Boolean = False


        ' The address and identifier are stored before connecting, so Reconnect can reuse them
        ' with a fresh ticket even if this first attempt fails.
        m_VCenterServerAddress = vCenterServerAddress
        m_VMIdentifier = vmIdentifier

        'add me to the parent control
        parentControl.Controls.Add(Me)
        'set docking
        Me.Dock = DockStyle.Fill

        'create the vmwareconsole
        m_objConsole = New AxVMwareEmbeddedRemoteConsole
        'add to the controlcollection
        Me.Controls.Add(m_objConsole)
        'begin init
        m_objConsole.BeginInit()
        'set docking of the console
        m_objConsole.Dock = DockStyle.Fill


        'connect 
        bSucess = m_objConsole.connectWithSession(vCenterServerAddress, cloneTicket, vmIdentifier, VMwareRemoteConsoleTypeLib.ConsoleFlag.FL_DISABLE_GRAB)

        ' The native window is created only after a successful connect; EndInit still runs on
        ' failure, so initialisation is always closed.
        If bSucess = True Then
            m_objConsole.CreateControl()
        End If

        'call end init
        m_objConsole.EndInit()

        Return bSucess


    End Function

    ''' <summary>
    ''' reconnects to the vm
    ''' </summary>
    ''' <param name="cloneTicket"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Reconnect(ByVal cloneTicket As String) As Boolean
        Dim bSucess As Boolean = False

        'check if already connected
        If Me.Parent Is Nothing Or String.IsNullOrEmpty(m_VCenterServerAddress) Or String.IsNullOrEmpty(m_VMIdentifier) = True Then
            Return False
        End If


        ' An already connected console is left untouched, and the method then returns False,
        ' because bSucess keeps its initial value.
        If Not m_objConsole.isConnected = True Then

            m_objConsole.BeginInit()


            'connect 
            bSucess = m_objConsole.connectWithSession(m_VCenterServerAddress, cloneTicket, m_VMIdentifier, VMwareRemoteConsoleTypeLib.ConsoleFlag.FL_DISABLE_GRAB)

            If bSucess = True Then
                m_objConsole.CreateControl()
            End If

            'call end init
            m_objConsole.EndInit()

        End If

        Return bSucess
    End Function


    ''' <summary>
    ''' disconnects from the vm
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Disconnect() As Boolean
        ' Connect must run first; until then the console field is Nothing.
        Return Me.m_objConsole.disconnect
    End Function

#End Region


#Region "properties"

    ''' <summary>
    ''' returns the screen height when connected
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ScreenHeight() As Integer
        Get
            ' Connect must run first; until then the console field is Nothing.
            Return m_objConsole.screenHeight
        End Get
    End Property
    ''' <summary>
    ''' Returns screen width when connected
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ScreenWidth() As Integer
        Get
            Return m_objConsole.screenWidth
        End Get
    End Property



#End Region

#Region "Keystroke Transmission"

    ''' <summary>
    ''' initiates fullscreen
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub SetFullScreen(ByVal fullScreen As Boolean)
        Me.m_objConsole.setFullscreen(fullScreen)
    End Sub
    ''' <summary>
    ''' sends cntl alt del
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function SendControlAltDelete() As Boolean
        ' Any exception from the console becomes False, so callers only ever see a Boolean result.
        Try
            Return Me.m_objConsole.sendCAD()

        Catch ex As Exception

            Return False
        End Try
    End Function


#End Region

#Region "Events"


    ''' <summary>
    ''' raises guest screen size changed
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub m_objConsole_onSizeChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objConsole.onSizeChange
        If TypeOf (sender) Is AxVMwareEmbeddedRemoteConsole Then
            Dim remconsole As AxVMwareEmbeddedRemoteConsole = CType(sender, AxVMwareEmbeddedRemoteConsole)
            ' The arguments take height first, then width, and are read from the sending console
            ' at the moment of the change.
            Dim args As New GuestScreenSizeChangedEventArgs(remconsole.screenHeight, _
                                                             remconsole.screenWidth)
            ' Events are raised with this control as sender, so host handlers never see the inner
            ' console.
            Me.RaiseGuestScreenSizeChanged(Me, args)

        End If
    End Sub


    ''' <summary>
    ''' raises connection state changed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_objConsole_onConnectionStateChange(ByVal sender As Object, ByVal e As AxVMwareRemoteConsoleTypeLib._IVMwareEmbeddedRemoteConsoleEvents_onConnectionStateChangeEvent) Handles m_objConsole.onConnectionStateChange
        'raise an event
        Dim bOK As Boolean = True
        If TypeOf (sender) Is AxVMwareEmbeddedRemoteConsole Then
            Dim remconsole As AxVMwareEmbeddedRemoteConsole = CType(sender, AxVMwareEmbeddedRemoteConsole)


            ' The uninitialised and connecting states are not reported; a sender of another type
            ' still lets the event through.
            If remconsole.ConnectionState = VMwareRemoteConsoleTypeLib.ConnectionState.STATE_UNINITIALIZED OrElse remconsole.ConnectionState = VMwareRemoteConsoleTypeLib.ConnectionState.STATE_CONNECTING Then
                bOK = False
            End If
        End If
        If bOK Then
            ' The reported value comes from the event argument, not from the console's state.
            Dim args As New ConnectionStateChangedEventArgs(e.connected)
            Me.RaiseConnectionStateChanged(Me, args)
        End If
    End Sub


    ''' <summary>
    ''' raise grab state changed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_objConsole_onGrabStateChange(ByVal sender As Object, ByVal e As AxVMwareRemoteConsoleTypeLib._IVMwareEmbeddedRemoteConsoleEvents_onGrabStateChangeEvent) Handles m_objConsole.onGrabStateChange

        'map the states
        Dim newstate As ESXConsoleGrabState
        Select Case e.grabState

            Case VMwareRemoteConsoleTypeLib.GrabState.GRAB
                newstate = ESXConsoleGrabState.Grabbed
            Case VMwareRemoteConsoleTypeLib.GrabState.RELEASE
                newstate = ESXConsoleGrabState.UngrabbedSoft
            Case VMwareRemoteConsoleTypeLib.GrabState.GRAB_VM
                newstate = ESXConsoleGrabState.Grabbed
            Case VMwareRemoteConsoleTypeLib.GrabState.RESTORE_FOCUS
                newstate = ESXConsoleGrabState.UngrabbedHard
            ' A grab state without a mapping is reported as Release.
            Case Else
                newstate = ESXConsoleGrabState.UngrabbedSoft
        End Select

        Dim args As New GrabStateChangedEventArgs(newstate)
        Me.RaiseGrabStateChanged(Me, args)
    End Sub

    ''' <summary>
    ''' raises window state changed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_objConsole_onWindowStateChange(ByVal sender As Object, ByVal e As AxVMwareRemoteConsoleTypeLib._IVMwareEmbeddedRemoteConsoleEvents_onWindowStatechangeEvent) Handles m_objConsole.onWindowStatechange
        'map the states
        Dim newstate As ESXConsoleWindowState
        Select Case e.windowState

            Case VMwareRemoteConsoleTypeLib.WindowState.FULLSCREEN
                newstate = ESXConsoleWindowState.FullScreen
            Case VMwareRemoteConsoleTypeLib.WindowState.MAXIMIZED
                newstate = ESXConsoleWindowState.Windowed
            Case VMwareRemoteConsoleTypeLib.WindowState.MINIMIZED
                newstate = ESXConsoleWindowState.Windowed
            Case VMwareRemoteConsoleTypeLib.WindowState.RESTORED
                newstate = ESXConsoleWindowState.Windowed
            ' A window state without a mapping is reported as Minimized.
            Case Else
                newstate = ESXConsoleWindowState.Windowed
        End Select

        Dim args As New WindowStateChangedEventArgs(newstate)
        Me.RaiseWindowStateChanged(Me, args)
    End Sub

    Private Sub m_objConsole_onMessage(ByVal sender As Object, ByVal e As AxVMwareRemoteConsoleTypeLib._IVMwareEmbeddedRemoteConsoleEvents_onMessageEvent) Handles m_objConsole.onMessage
        'map the msg types between the 2 enums

        Dim newtype As ESXConsoleMessageType
        Select Case e.msgType
            Case VMwareRemoteConsoleTypeLib.MessageType.BLOCKING_ERROR
                newtype = ESXConsoleMessageType.MT_ERROR
            Case VMwareRemoteConsoleTypeLib.MessageType.NONBLOCKING_ERROR
                newtype = ESXConsoleMessageType.MT_ERROR
            Case VMwareRemoteConsoleTypeLib.MessageType.INFO
                newtype = ESXConsoleMessageType.MT_INFO
            Case VMwareRemoteConsoleTypeLib.MessageType.WARNING
                newtype = ESXConsoleMessageType.MT_WARN
            ' A message type without a mapping is reported as Info, and the message text is passed
            ' on unchanged.
            Case Else
                newtype = ESXConsoleMessageType.MT_INFO
        End Select


        Dim args As New OnMessageEventArgs(e.message, newtype)
        Me.RaiseOnMessage(Me, args)
    End Sub

#End Region


End Class
