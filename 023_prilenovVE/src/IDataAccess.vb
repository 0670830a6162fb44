#Region "Interface"

Partial Public Interface IDataAccess

  ''' <summary>
  ''' Copy settings.
  ''' </summary>
  ''' <param name="SourceID">Source object ID.</param>
  ''' <param name="NewItemID">New created item.</param>
  ''' <param name="Modifier">Modifier.</param>
  Function CopySettings(ByVal SourceID As Integer, ByVal NewItemID As Integer, ByVal Modifier As String) As Boolean


End Interface

#End Region
