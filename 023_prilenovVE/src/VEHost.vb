' Holds the description of one physical host: name, identifier, CPU count and speed, memory, and
' an optional string dictionary. Both New and Dispose go through Clear. Clone and Copy return an
' independent instance; when the dictionary is present, the copy gets a new dictionary with the
' same entries.
Imports System
Imports System.Collections.Generic

Public Class VEHost

    Implements IDisposable
    Implements ICloneable

#Region "Declarations"

    Public Name As String
    Public HostIdentifier As String
    Public CPUCount As Integer
    Public CPUMhz As Integer
    Public Memory As Long
    Public ExtendedProperties As Dictionary(Of String, String)

    ''' <summary>
    ''' Display string
    ''' </summary>
    Public ReadOnly Property HostCPUsDisplayString() As String
        Get
            ' A count of zero or less gives an empty string; otherwise count and speed are joined,
            ' e.g. CPUCount 2 and CPUMhz 2400 give "2x 2400".
            If CPUCount > 0 Then
                Return CPUCount.ToString & "x " & CPUMhz.ToString
            Else
                Return String.Empty
            End If
        End Get
    End Property

#End Region

#Region "New"

    Public Sub New()
        Clear()
    End Sub

#End Region

    Public Sub Clear()
        Name = String.Empty
        Memory = 0
        CPUCount = 0
        CPUMhz = 0
        HostIdentifier = String.Empty
    End Sub

#Region "ICloneable"

    Public Function Clone() As Object Implements System.ICloneable.Clone

        Dim MyObjCopy As New VEHost

        With MyObjCopy
            .Name = Me.Name
            .HostIdentifier = Me.HostIdentifier
            .CPUCount = Me.CPUCount
            .CPUMhz = Me.CPUMhz
            .Memory = Me.Memory
            ' Nothing stays Nothing in the copy; otherwise the new dictionary holds the same keys
            ' and strings, so later edits to either host's dictionary do not reach the other.
            If Me.ExtendedProperties IsNot Nothing Then .ExtendedProperties = New Dictionary(Of String, String)(Me.ExtendedProperties)
        End With

        Return MyObjCopy

    End Function

#End Region

#Region "Copy"

    Public Function Copy() As VEHost
        Return Me.Clone()
    End Function

#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then

                Clear()

            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region

End Class
