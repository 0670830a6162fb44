' Holds the connection settings for one virtual-environment server: address, port, credentials,
' display names, database indexes, an import flag and the account use case. New and Dispose both
' call Clear. Clone and Copy give a field-by-field copy, and ToString shows DisplayName.
Imports System

Public Class VirtualEnvironment

    Implements ICloneable
    Implements IDisposable

#Region "Declarations"

    Public DisplayName As String
    Public DisplayName4Clone As String
    Public ServerAddress As String
    Public Username As String
    Public Password As String
    Public Index As Integer
    Public Port As Integer
    Public DBIndex As Integer

    ''' <summary>
    ''' DBIndex for Clone Dialog - used if no full inventory is load due to memory issues
    ''' </summary>
    Public DBIndex4Clone As Integer
    Public ImportStructure As Boolean
    Public AccountType As VEAccountUseCase

#End Region

#Region "New"

    Public Sub New()
        Clear()
    End Sub

#End Region

#Region "Clear"

    Public Sub Clear()

        Index = 0
        DBIndex = 0
        DBIndex4Clone = 0
        Port = 0
        DisplayName = String.Empty
        DisplayName4Clone = String.Empty
        ServerAddress = String.Empty
        Username = String.Empty
        Password = String.Empty
        ImportStructure = False
        ' Defaults to the temporary session account; the numeric and text fields above reset to 0
        ' and empty strings.
        AccountType = VEAccountUseCase.TemporarySessionUser

    End Sub

#End Region

#Region "ICloneable"

    Public Function Clone() As Object Implements System.ICloneable.Clone

        Dim MyObjCopy As New VirtualEnvironment

        With MyObjCopy

            .DBIndex = Me.DBIndex
            .DBIndex4Clone = Me.DBIndex4Clone
            .Index = Me.Index
            .Port = Me.Port

            ' Every field is a string, integer, Boolean or enum value, so the copy shares no
            ' mutable state with the source; the password is carried over along with the rest.
            .Password = Me.Password
            .ServerAddress = Me.ServerAddress
            .DisplayName = Me.DisplayName
            .DisplayName4Clone = Me.DisplayName4Clone
            .Username = Me.Username
            .ImportStructure = Me.ImportStructure
            .AccountType = Me.AccountType

        End With

        Return MyObjCopy

    End Function

#End Region

#Region "Copy"

    Public Function Copy() As VirtualEnvironment
        Return Me.Clone()
    End Function

#End Region

#Region "ToString"

    ''' <summary>
    ''' String representation
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Empty after Clear, so a new instance shows as an empty string wherever ToString is used
        ' for display.
        Return Me.DisplayName
    End Function

#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Clear runs only on the first explicit Dispose; later calls just leave disposedValue
        ' True.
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
