' Describes one snapshot and its tree of child snapshots, with an optional link to the
' VirtualMachine it belongs to. Clone and Copy produce a deep copy: children are copied
' recursively, and the VM is copied through VirtualMachine.Copy. Dispose clears the instance once
' and does not dispose the children.
Imports System
Imports System.Collections.Generic

Public Class VESnapshot

    Implements ICloneable
    Implements IDisposable

#Region "Declarations"

    Public Identifier As String
    Public Name As String
    Public Description As String
    Public CreationTime As DateTime
    Public ChildSnapShots As List(Of VESnapshot)
    Public VM As VirtualMachine

#End Region

    Private isDisposed As Boolean = False

#Region "New"

    Public Sub New()
        ' Must be created before Clear runs, because Clear calls ChildSnapShots.Clear and would
        ' fail on a Nothing list.
        ChildSnapShots = New List(Of VESnapshot)
        Clear()
    End Sub

#End Region

#Region "Clear"

    Public Sub Clear()
        Name = String.Empty
        Description = String.Empty
        Identifier = String.Empty
        ChildSnapShots.Clear()
        VM = Nothing
    End Sub

#End Region

#Region "ICloneable"

    Public Function Clone() As Object Implements System.ICloneable.Clone

        Dim MyObjCopy As New VESnapshot

        With MyObjCopy
            .Name = Me.Name
            .Description = Me.Description
            .Identifier = Me.Identifier
            .CreationTime = Me.CreationTime

            ' Each child is copied through its own Copy, so the whole subtree below this snapshot
            ' is duplicated rather than shared.
            For Each _Child As VESnapshot In ChildSnapShots
                .ChildSnapShots.Add(_Child.Copy())
            Next

            ' A Nothing VM stays Nothing in the copy.
            If Not Me.VM Is Nothing Then
                .VM = Me.VM.Copy()
            End If

        End With

        Return MyObjCopy

    End Function

#End Region

#Region "Copy"

    Public Function Copy() As VESnapshot
        Return Me.Clone()
    End Function

#End Region

#Region "IDisposable Support"
    ' Overridable: Can be inherited
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        If Not Me.isDisposed Then

            If disposing Then

                ' Do all cleanup stuff here

                Me.Clear()

            End If
        End If

        Me.isDisposed = True

    End Sub

#Region "IDisposable Support"
    ' Not Overridable cannot be inherited
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region

End Class
