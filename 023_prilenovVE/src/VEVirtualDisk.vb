' Describes one virtual disk by identifier and name, with an optional datastore node; Copy, also
' reached through Clone, returns an independent disk.
Imports System

''' <summary>
''' Virtual Disk
''' </summary>
Public Class VEVirtualDisk

    Implements ICloneable

#Region "Declarations"

    ''' <summary>
    ''' Datastore
    ''' </summary>
    Public Datastore As VEStructureItem

    ''' <summary>
    ''' Disk Name
    ''' </summary>
    Public Name As String

    ''' <summary>
    ''' VE Identifier
    ''' </summary>
    Public ID As String

#End Region

#Region "New"

    Public Sub New()
        ' A disk made this way has an empty ID.
        Me.New(String.Empty)
    End Sub

    Public Sub New(ByVal diskId As String)
        Datastore = Nothing
        Name = String.Empty
        ID = diskId
    End Sub

#End Region


#Region "ICloneable"

    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Copy()
    End Function

#End Region

    Public Function Copy() As VEVirtualDisk
        Dim DiskCopy As New VEVirtualDisk

        ' The datastore is deep-copied through VEStructureItem.Copy, including its child
        ' collections; a Nothing datastore stays Nothing.
        If Not Datastore Is Nothing Then
            DiskCopy.Datastore = Datastore.Copy
        End If
        DiskCopy.Name = Name
        DiskCopy.ID = ID
        Return DiskCopy
    End Function


End Class
