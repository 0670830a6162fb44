''' <summary>
''' Defines the notifications a remote virtual machine console control can send, and a base control
''' that subclasses extend to do the real console work. Small read-only event argument classes carry
''' the data for each notification: screen size, connection state, mouse-grab state, window state
''' and text messages. Matching delegates and three enums describe the event signatures and the
''' states they report. The base UserControl supplies overridable members whose defaults report "not
''' connected" or "unknown" and do nothing. A subclass overrides those members and reports changes
''' through protected helpers, which raise the public events to any subscribed clients.
''' </summary>
Public Class GuestScreenSizeChangedEventArgs
    Inherits EventArgs

    Private m_Height As Int32
    Private m_Width As Int32

    Public ReadOnly Property Height() As Int32
        Get
            Return Me.m_Height
        End Get
    End Property
    Public ReadOnly Property Width() As Int32
        Get
            Return Me.m_Width
        End Get
    End Property
    ''' <summary>
    ''' Height comes before width, so a caller passing (width, height) silently swaps the two; for
    ''' example, New(768, 1024) gives Height 768 and Width 1024.
    ''' </summary>
    Public Sub New(ByVal height As Int32, ByVal width As Int32)
        Me.m_Height = height
        Me.m_Width = width
    End Sub
End Class

''' <summary>
''' Every value is set once in a constructor and exposed read-only, so handlers cannot change what
''' other subscribers see.
''' </summary>
Public Class ConnectionStateChangedEventArgs
    Inherits EventArgs

    Private m_IsConnected As Boolean
    Private m_DataCenter As String
    Private m_Host As String
    Private m_Reason As String
    Private m_IsUserRequested As Boolean
    Private m_VmId As String

    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return Me.m_IsConnected
        End Get
    End Property
    Public ReadOnly Property DataCenter() As String
        Get
            Return Me.m_DataCenter
        End Get
    End Property
    Public ReadOnly Property Host() As String
        Get
            Return Me.m_Host
        End Get
    End Property
    Public ReadOnly Property Reason() As String
        Get
            Return Me.m_Reason
        End Get
    End Property
    Public ReadOnly Property IsUserRequested() As Boolean
        Get
            Return Me.m_IsUserRequested
        End Get
    End Property
    Public ReadOnly Property VmId() As String
        Get
            Return Me.m_VmId
        End Get
    End Property
    Public Sub New(ByVal isConnected As Boolean, ByVal dataCenter As String, ByVal host As String, _
                   ByVal reason As String, ByVal isUserRequested As Boolean, ByVal vmId As String)
        Me.m_IsConnected = isConnected
        Me.m_DataCenter = dataCenter
        Me.m_Host = host
        Me.m_Reason = reason
        Me.m_IsUserRequested = isUserRequested
        Me.m_VmId = vmId
    End Sub
    ''' <summary>
    ''' Same as the full constructor except that DataCenter is left as Nothing, so handlers must
    ''' allow for a missing data center.
    ''' </summary>
    Public Sub New(ByVal isConnected As Boolean, ByVal host As String, ByVal reason As String, _
                   ByVal isUserRequested As Boolean, ByVal vmId As String)
        Me.m_IsConnected = isConnected
        Me.m_DataCenter = Nothing
        Me.m_Host = host
        Me.m_Reason = reason
        Me.m_IsUserRequested = isUserRequested
        Me.m_VmId = vmId
    End Sub
    ''' <summary>
    ''' Only the connection flag is set: the text fields become Nothing and IsUserRequested is
    ''' False, so handlers reading Host or Reason must check for Nothing.
    ''' </summary>
    Public Sub New(ByVal isConnected As Boolean)
        Me.m_IsConnected = isConnected
        Me.m_DataCenter = Nothing
        Me.m_Host = Nothing
        Me.m_Reason = Nothing
        Me.m_IsUserRequested = False
        Me.m_VmId = Nothing
    End Sub
End Class

Public Class GrabStateChangedEventArgs
    Inherits EventArgs

    Private m_GrabState As ESXConsoleGrabState

    Public ReadOnly Property GrabState() As ESXConsoleGrabState
        Get
            Return m_GrabState
        End Get
    End Property
    Public Sub New(ByVal grabState As ESXConsoleGrabState)
        Me.m_GrabState = grabState
    End Sub
End Class

Public Class WindowStateChangedEventArgs
    Inherits EventArgs

    Private m_WindowState As ESXConsoleWindowState

    Public ReadOnly Property WindowState() As ESXConsoleWindowState
        Get
            Return m_WindowState
        End Get
    End Property
    Public Sub New(ByVal windowState As ESXConsoleWindowState)
        Me.m_WindowState = windowState
    End Sub
End Class

Public Class OnMessageEventArgs
    Inherits EventArgs

    Private m_Message As String
    Private m_MessageType As ESXConsoleMessageType

    Public ReadOnly Property Message() As String
        Get
            Return m_Message
        End Get
    End Property
    Public ReadOnly Property MessageType() As ESXConsoleMessageType
        Get
            Return m_MessageType
        End Get
    End Property
    Public Sub New(ByVal message As String, ByVal messageType As ESXConsoleMessageType)
        Me.m_Message = message
        Me.m_MessageType = messageType
    End Sub
End Class

''' <summary>
''' Each delegate follows the sender-plus-arguments pattern, so one handler can serve several
''' control instances by inspecting sender.
''' </summary>
Public Delegate Sub ConnectionStateChangedEventHandler(ByVal sender As Object, ByVal e As ConnectionStateChangedEventArgs)
Public Delegate Sub WindowStateChangedEventHandler(ByVal sender As Object, ByVal e As WindowStateChangedEventArgs)
Public Delegate Sub GrabStateChangedEventHandler(ByVal sender As Object, ByVal e As GrabStateChangedEventArgs)
Public Delegate Sub GuestScreenSizeChangedEventHandler(ByVal sender As Object, ByVal e As GuestScreenSizeChangedEventArgs)
Public Delegate Sub OnMessageEventHandler(ByVal sender As Object, ByVal e As OnMessageEventArgs)

''' <summary>
''' The values get implicit numbers in declaration order (Grabbed = 0 through UngrabbedSoft = 3), so
''' an uninitialised field of this type reads as Grabbed, not Invalid.
''' </summary>
Public Enum ESXConsoleGrabState
   Grabbed
   Invalid
   UngrabbedHard
   UngrabbedSoft
End Enum

Public Enum ESXConsoleMessageType
    MT_ERROR
   MT_HINT
   MT_INFO
   MT_WARN
End Enum

Public Enum ESXConsoleWindowState
   EnterFullScreen
   FullScreen
   Unset
   Windowed
End Enum


Public Partial Class ESXConsoleControlBase
    Inherits System.Windows.Forms.UserControl

    'Event handlers for external objects to subscribe to
    Public Event GuestScreenSizeChanged As GuestScreenSizeChangedEventHandler
    ''' <summary>
    ''' These events are raised only through the protected helpers near the end of the class,
    ''' because Visual Basic does not let a derived class use RaiseEvent on an event declared in its
    ''' base.
    ''' </summary>
    Public Event ConnectionStateChanged As ConnectionStateChangedEventHandler
    Public Event GrabStateChanged As GrabStateChangedEventHandler
    Public Event windowStateChanged As WindowStateChangedEventHandler
    Public Event OnMessage As OnMessageEventHandler


    Public Sub New()
        InitializeComponent()
    End Sub

    'Report if a current connection is open or not
    Public Overridable ReadOnly Property IsConnected() As Boolean
        Get
            ' With no subclass override, the control always reports that it is not connected.
            Return False
        End Get
    End Property

    'Get the current vSphere version if possible
    Public Overridable ReadOnly Property vSphereClientVersion() As String
        Get
            ' The base returns an empty string instead of Nothing, so callers can concatenate or
            ' display the value without a null check.
            Return String.Empty
        End Get
    End Property

     Public Overridable ReadOnly Property vSphereClientProductCode() as String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overridable ReadOnly Property VSphereInteropAssemblyFolder() as String
        Get
            Return String.Empty
        End Get
    End Property

    'Open a new connection via the inheriting class
    Public Overridable Function Connect(ByVal vCenterServerAddress As String, ByVal cloneTicket As String, ByVal vmIdentifier As String, ByVal parentControl As System.Windows.Forms.Control) As Boolean
        ' The default refuses the connection by returning False; a subclass must override this to
        ' actually open a console session.
        Return False
    End Function

    ''' <summary>
    ''' Like Connect, the base cannot reconnect and reports failure.
    ''' </summary>
    Public Overridable Function Reconnect(ByVal cloneTicket As String) As Boolean
        Return False
    End Function

    'Close the current connection via the inheriting class
    Public Overridable Function Disconnect() As Boolean
        ' Returns True because the base never holds a connection, so there is nothing to close and
        ' disconnecting counts as successful.
        Return True
    End Function

    'Screen height and width detection
    Public Overridable ReadOnly Property ScreenHeight() As Integer
        Get
            ' -1 marks the size as unknown, which keeps it distinct from a real size of 0.
            Return -1
        End Get
    End Property
    Public Overridable ReadOnly Property ScreenWidth() As Integer
        Get
            Return -1
        End Get
    End Property
    ''' <summary>
    ''' The base ignores the request, and it raises no window-state event.
    ''' </summary>
    Public Overridable Sub SetFullScreen(ByVal fullScreen As Boolean)
    End Sub

    'Send a Ctrl-Alt-Del to the guest
    Public Overridable Function SendControlAltDelete() As Boolean
        ' The base sends nothing and returns False, so callers can tell that the key sequence did
        ' not reach a guest.
        Return False
    End Function

    'Event raising/handling for clients subscribed via AddHandler
    Protected Sub RaiseGuestScreenSizeChanged(ByVal sender As Object, ByVal e As GuestScreenSizeChangedEventArgs)
        ' RaiseEvent does nothing when no handler is attached, so subclasses can call these
        ' helpers without checking for subscribers; sender is passed through as given rather than
        ' fixed to Me.
        RaiseEvent GuestScreenSizeChanged(sender, e)
    End Sub
    Protected Sub RaiseConnectionStateChanged(ByVal sender As Object, ByVal e As ConnectionStateChangedEventArgs)
        RaiseEvent ConnectionStateChanged(sender, e)
    End Sub
    Protected Sub RaiseGrabStateChanged(ByVal sender As Object, ByVal e As GrabStateChangedEventArgs)
        RaiseEvent GrabStateChanged(sender, e)
    End Sub
    Protected Sub RaiseWindowStateChanged(ByVal sender As Object, ByVal e As WindowStateChangedEventArgs)
        ' The event name starts with a lowercase letter, but Visual Basic names are
        ' case-insensitive, so handlers can attach to it with either casing.
        RaiseEvent windowStateChanged(sender, e)
    End Sub

    Protected Sub RaiseOnMessage(ByVal sender As Object, ByVal e As OnMessageEventArgs)
        RaiseEvent OnMessage(sender, e)
    End Sub
End Class
