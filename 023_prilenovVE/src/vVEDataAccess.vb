Imports System.Data
Imports System.Data.SqlClient
Imports prileno.tools.net

#Region "Enumerations"

''' <summary>
''' Enum for investigated object type.
''' </summary>
Public Enum ObjectTypes As Integer
  ''' <summary>
  ''' The lookup methods below take ObjectType as a plain Integer, so these numbers are the
  ''' contract. Changing one changes what every caller sends.
  ''' </summary>
  All = 0
  VirtualMachines = 1
  Templates = 2
  VEObjects = 1001
  NoVEObjects = 1002
End Enum


#End Region

#Region "Interface"

''' <summary>
''' Interface for data access.
''' </summary>
Public Interface IDataAccessFactory
  Sub Initialize(ByVal connectionString As String)

  ''' <summary>
  ''' The returned IDataAccess is IDisposable, so whoever calls this owns it and must dispose it.
  ''' </summary>
  Function GetDataAccess() As IDataAccess
End Interface
''' <summary>
''' Interface for data access in vVE.
''' </summary>
Public Interface IDataAccess
  Inherits IDisposable

  ''' <summary>
  ''' Check if module is used.
  ''' </summary>
  ''' <param name="VEType">Environment type.</param>
  Function CheckModuleInUse(VEType As VirtualEnvironmentType) As Boolean


  ''' <summary>
  ''' Settings are addressed by the pair of object ID and environment type, so the same ID can
  ''' hold separate settings for each type.
  ''' </summary>
  Function DeleteSettings(ByVal ObjectID As Integer, ByVal Type As VirtualEnvironmentType) As Boolean

  ''' <summary>
  ''' Session accounts are keyed by environment ID plus an identity string, so each identity can
  ''' have its own account per environment.
  ''' </summary>
  Function GetEnvironmentSessionAccount(ByVal EnvironmentID As Integer, ByVal Identity As String) As VirtualEnvironment

  Function GetParentTemplateFolderID(ByVal ObjectType As Integer) As Integer

  Function GetVirtualEnvironment(ByVal EnvironmentIndex As Integer, ByVal VEType As VirtualEnvironmentType) As VirtualEnvironment

  Function GetVirtualObjectsWithSettings(ByVal ObjectType As Integer) As DataSet

  Function GetVirtualEnvironmentListWithSettings(ByVal ObjectType As Integer) As Dictionary(Of Integer, VirtualEnvironment)

  ''' <summary>
  ''' Get the whole dataset of settings.
  ''' </summary>
  ''' <param name="ObjectID">Object ID.</param>
  Function GetSettings(ByVal ObjectID As Integer, ByVal Type As VirtualEnvironmentType) As DataSet

  ''' <summary>
  ''' Get a dictionary of settings.
  ''' </summary>
  ''' <param name="ObjectID">Object ID.</param>
  Function GetSettingsDictionary(ByVal ObjectID As Integer, ByVal Type As VirtualEnvironmentType) As Dictionary(Of VESettings, String)

  Function SetEnvironmentSessionAccount(ByVal EnvironmentID As Integer, ByVal Identity As String, ByVal Username As String, ByVal Password As String) As Boolean

  ''' <summary>
  ''' SortedList returns its entries in ascending key order. Each entry maps string names to
  ''' string values.
  ''' </summary>
  Function GetAssignedVirtualMachines(ByVal EnvironmentID As Integer) As SortedList(Of Integer, Dictionary(Of String, String))

  ''' <summary>
  ''' SettingID is passed ByRef, so the implementation can change the caller's variable.
  ''' </summary>
  Function SetSetting(ByVal ObjectID As Integer, ByVal Type As VirtualEnvironmentType, ByRef SettingID As VESettings, ByVal SettingValue As String, ByVal Modifier As String) As Boolean

  ''' <summary>
  ''' Set settings in database by dataset.
  ''' </summary>
  ''' <param name="ObjectID">Object ID.</param>
  ''' <param name="Type">Type of settings.</param>
  ''' <param name="Settings">Settings dataset.</param>
  Function SetSettings(ByVal ObjectID As Integer, Type As VirtualEnvironmentType, ByVal Settings As DataSet) As Boolean

End Interface

#End Region
