' Written for the prileno.vVEDataAccessSQLServer library, which no part holds: the SQL Server store of the vVE
' settings that 022 keeps per object (table VESettings: ObjectID, VEType, SettingID, SettingValue, Modifier). Only the
' settings are written here; the environment, session account and assignment lookups of that library are not.
Imports System.Data
Imports System.Data.SqlClient

Namespace Global.prileno.vVEDataAccessSQLServer

    Public NotInheritable Class VEDataAccessFactorySQL
        Implements IDataAccessFactory

        Private Shared ReadOnly s_Instance As New VEDataAccessFactorySQL
        Private m_ConnectionString As String

        Public Shared ReadOnly Property GetInstance As VEDataAccessFactorySQL
            Get
                Return s_Instance
            End Get
        End Property

        Public Sub Initialize(ByVal connectionString As String) Implements IDataAccessFactory.Initialize
            m_ConnectionString = connectionString
        End Sub

        Public Function GetDataAccess() As IDataAccess Implements IDataAccessFactory.GetDataAccess
            If String.IsNullOrEmpty(m_ConnectionString) Then Throw New InvalidOperationException("The vVE settings database is not initialized.")
            Return New VEDataAccessSQL(m_ConnectionString)
        End Function

    End Class

    Friend NotInheritable Class VEDataAccessSQL
        Implements IDataAccess

        Private ReadOnly m_Connection As SqlConnection

        Public Sub New(ByVal ConnectionString As String)
            m_Connection = New SqlConnection(ConnectionString)
            m_Connection.Open()
        End Sub

        Private Function Command(ByVal Sql As String, ByVal ParamArray NamesAndValues() As Object) As SqlCommand
            Dim cmd As New SqlCommand(Sql, m_Connection)
            For i As Integer = 0 To NamesAndValues.Length - 1 Step 2
                cmd.Parameters.AddWithValue(CStr(NamesAndValues(i)), If(NamesAndValues(i + 1), DBNull.Value))
            Next
            Return cmd
        End Function

        Public Function GetSettings(ByVal ObjectID As Integer, ByVal Type As VirtualEnvironmentType) As DataSet Implements IDataAccess.GetSettings
            Dim ds As New DataSet
            Using adapter As New SqlDataAdapter(Command("SELECT ObjectID, VEType, SettingID, SettingValue, Modifier FROM VESettings WHERE ObjectID = @ObjectID AND VEType = @VEType", "@ObjectID", ObjectID, "@VEType", CInt(Type)))
                adapter.Fill(ds)
            End Using
            Return ds
        End Function

        Public Function GetSettingsDictionary(ByVal ObjectID As Integer, ByVal Type As VirtualEnvironmentType) As Dictionary(Of VESettings, String) Implements IDataAccess.GetSettingsDictionary
            Dim settings As New Dictionary(Of VESettings, String)
            For Each row As DataRow In GetSettings(ObjectID, Type).Tables(0).Rows
                settings(CType(CInt(row("SettingID")), VESettings)) = row("SettingValue").ToString()
            Next
            Return settings
        End Function

        Public Function SetSetting(ByVal ObjectID As Integer, ByVal Type As VirtualEnvironmentType, ByRef SettingID As VESettings, ByVal SettingValue As String, ByVal Modifier As String) As Boolean Implements IDataAccess.SetSetting
            Using cmd As SqlCommand = Command("DELETE FROM VESettings WHERE ObjectID = @ObjectID AND VEType = @VEType AND SettingID = @SettingID; " &
                                              "INSERT INTO VESettings (ObjectID, VEType, SettingID, SettingValue, Modifier) VALUES (@ObjectID, @VEType, @SettingID, @SettingValue, @Modifier)",
                                              "@ObjectID", ObjectID, "@VEType", CInt(Type), "@SettingID", CInt(SettingID), "@SettingValue", SettingValue, "@Modifier", Modifier)
                Return cmd.ExecuteNonQuery() > 0
            End Using
        End Function

        Public Function SetSettings(ByVal ObjectID As Integer, Type As VirtualEnvironmentType, ByVal Settings As DataSet) As Boolean Implements IDataAccess.SetSettings
            For Each row As DataRow In Settings.Tables(0).Rows
                SetSetting(ObjectID, Type, CType(CInt(row("SettingID")), VESettings), row("SettingValue").ToString(), If(row.Table.Columns.Contains("Modifier"), row("Modifier").ToString(), String.Empty))
            Next
            Return True
        End Function

        Public Function DeleteSettings(ByVal ObjectID As Integer, ByVal Type As VirtualEnvironmentType) As Boolean Implements IDataAccess.DeleteSettings
            Using cmd As SqlCommand = Command("DELETE FROM VESettings WHERE ObjectID = @ObjectID AND VEType = @VEType", "@ObjectID", ObjectID, "@VEType", CInt(Type))
                Return cmd.ExecuteNonQuery() >= 0
            End Using
        End Function

        Public Function CopySettings(ByVal SourceID As Integer, ByVal NewItemID As Integer, ByVal Modifier As String) As Boolean Implements IDataAccess.CopySettings
            Using cmd As SqlCommand = Command("INSERT INTO VESettings (ObjectID, VEType, SettingID, SettingValue, Modifier) SELECT @NewItemID, VEType, SettingID, SettingValue, @Modifier FROM VESettings WHERE ObjectID = @SourceID",
                                              "@NewItemID", NewItemID, "@Modifier", Modifier, "@SourceID", SourceID)
                Return cmd.ExecuteNonQuery() >= 0
            End Using
        End Function

        Private Shared Function NotInThisStore() As Exception
            Return New NotSupportedException("Only the vVE settings are kept in this store.")
        End Function

        Public Function CheckModuleInUse(VEType As VirtualEnvironmentType) As Boolean Implements IDataAccess.CheckModuleInUse
            Throw NotInThisStore()
        End Function

        Public Function GetEnvironmentSessionAccount(ByVal EnvironmentID As Integer, ByVal Identity As String) As VirtualEnvironment Implements IDataAccess.GetEnvironmentSessionAccount
            Throw NotInThisStore()
        End Function

        Public Function GetParentTemplateFolderID(ByVal ObjectType As Integer) As Integer Implements IDataAccess.GetParentTemplateFolderID
            Throw NotInThisStore()
        End Function

        Public Function GetVirtualEnvironment(ByVal EnvironmentIndex As Integer, ByVal VEType As VirtualEnvironmentType) As VirtualEnvironment Implements IDataAccess.GetVirtualEnvironment
            Throw NotInThisStore()
        End Function

        Public Function GetVirtualObjectsWithSettings(ByVal ObjectType As Integer) As DataSet Implements IDataAccess.GetVirtualObjectsWithSettings
            Throw NotInThisStore()
        End Function

        Public Function GetVirtualEnvironmentListWithSettings(ByVal ObjectType As Integer) As Dictionary(Of Integer, VirtualEnvironment) Implements IDataAccess.GetVirtualEnvironmentListWithSettings
            Throw NotInThisStore()
        End Function

        Public Function SetEnvironmentSessionAccount(ByVal EnvironmentID As Integer, ByVal Identity As String, ByVal Username As String, ByVal Password As String) As Boolean Implements IDataAccess.SetEnvironmentSessionAccount
            Throw NotInThisStore()
        End Function

        Public Function GetAssignedVirtualMachines(ByVal EnvironmentID As Integer) As SortedList(Of Integer, Dictionary(Of String, String)) Implements IDataAccess.GetAssignedVirtualMachines
            Throw NotInThisStore()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            m_Connection.Dispose()
        End Sub

    End Class

End Namespace
