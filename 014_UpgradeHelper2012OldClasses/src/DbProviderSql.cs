/*
 * Wraps one SqlConnection and one current SqlCommand so callers can run stored procedures or SQL
 * text step by step. A caller opens a connection, calls SetCommand or SetSqlCommand, and adds
 * parameters. It then runs ExecuteNonQuery, or ExecuteReader followed by ReadNextRow and the
 * Get...FromReader helpers, or ExecuteDataSet. The connection, command, reader, adapter,
 * transaction and dataset are shared fields, so every later call acts on whatever the last
 * SetCommand or SetSqlCommand created. Nearly every method catches errors and, while exception
 * mode is on, rethrows them through ThrowExecption; with it off, failures return defaults such as
 * 0, false, an empty string or null.
 */
using System;
using System.Data;
using System.Data.Sql;
using System.Data.SqlClient;
using System.Text;


namespace UpgradeHelper2012.OldClasses
{
	/// <summary>
	/// All members work on the fields below; Dispose releases them through CloseConnection and
	/// suppresses finalization.
	/// </summary>
	public class DbProviderSql : IDbProvider, IDisposable
	{	
		private SqlConnection m_conn;
		private SqlCommand m_cmd;
		private SqlDataReader m_reader;
		private SqlParameter m_param;
		private SqlDataAdapter m_adp;
		private SqlTransaction m_trans;
		private DataSet m_data;
		/// <summary>
		/// When false, catch blocks swallow the error and the method returns its default value
		/// instead of throwing.
		/// </summary>
		private bool m_ThrowExceptions = true;
		/// <summary>
		/// Set by the by-name getters and GetOutputParameter so that the by-index getters can name
		/// the column in their error text. It is not cleared afterwards, so a later by-index
		/// failure reports the name stored last.
		/// </summary>
		private string m_LastColumnName = string.Empty;
		/// <summary>
		/// Only read by ThrowExecption when it prepares its error details.
		/// </summary>
		private string m_DatabaseFullName = string.Empty;
		/// <summary>
		/// Delegate invoked by LogTransaction; while null, nothing is logged.
		/// </summary>
		private LogActionFunction m_LogFunction;
		private bool m_LogMode = true;
		private string paramLastUpdateBy = string.Empty;
		private bool m_databaseOffline = false;

		/// <summary>
		/// Static, so one value applies to every instance. At 0 or below, commands keep the
		/// SqlCommand default timeout of 30 seconds.
		/// </summary>
		private static int m_SqlCmdTimeOut = 0;
		public static int SqlCmdTimeOut
		{
			set { m_SqlCmdTimeOut = value; }
			get { return m_SqlCmdTimeOut; }
		}
		public bool DataBaseOffline 
		{
			get { return m_databaseOffline;	}
			set { m_databaseOffline = value; }
		}
		/// <summary>
		/// Write-only; its value only appears in error details.
		/// </summary>
		public string DatabaseFullName
		{
			set { m_DatabaseFullName = value; }
		}

		public void Dispose()
		{
			CloseConnection();
			GC.SuppressFinalize(this);
		}


	//------------------------------------------ BEGIN ------------------------------------------
	//														Database
	//-------------------------------------------------------------------------------------------

		// Constructor where Connection to DB is made
		public DbProviderSql() 
		{
		}

		/// <summary>
		/// m_ThrowExceptions is still true while a constructor runs, so a failed open here always
		/// throws to the caller.
		/// </summary>
		public DbProviderSql(string DbConnectString) 
		{ 
			OpenConnection(DbConnectString);
		}

		public DbProviderSql(string DbConnectString, bool asynchMode) 
		{ 
			// The flag only decides whether the connection string gets the asynchronous-processing
			// option appended.
			if (!asynchMode)
			{
				OpenConnection(DbConnectString);
			}
			else
			{
				OpenConnectionAsynch(DbConnectString);
			}
		}

		public void OpenConnection(string DbConnectString)
		{
			try
			{
				// Replaces m_conn with a new connection. ThrowExecption gets false here so the
				// connection string is left out of the error details.
				m_conn= new SqlConnection(DbConnectString);
				m_conn.Open();
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "OpenConnection", false);
				}
			}
		}

		public void OpenConnectionAsynch(string DbConnectString)
		{
			try
			{
				// The Begin/End asynchronous command methods of older SqlClient versions need this
				// option. For example, "Server=a;Database=b" becomes "Server=a;Database=b;
				// Asynchronous Processing=true".
				m_conn= new SqlConnection(DbConnectString + "; Asynchronous Processing=true");
				m_conn.Open();
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "OpenConnection", false);
				}
			}
		}

		/// <summary>
		/// Disposes the adapter, command, reader and transaction, then closes the connection. All
		/// errors are swallowed whatever the exception mode.
		/// </summary>
		public void CloseConnection()
		{

			try
			{
				if (m_adp != null)
				{
					m_adp.Dispose();
				}
				if (m_cmd != null)
				{
					m_cmd.Dispose();
				}
				if (m_reader != null)
				{
					m_reader.Close();
					m_reader.Dispose();
				}
				if (m_trans != null)
				{
					m_trans.Dispose();
				}
				//only close, prevent OutOfMemoryExeption, if connection pools is on!
				if (m_conn != null)
				{
					m_conn.Close();
				}
				// Only m_conn is set to null. The other fields keep references to the disposed
				// objects until later calls replace them.
				m_conn = null;
			}
			catch (Exception)
			{
			}

			
		}

		public void ClearPoolForConnection()
		{
			if (m_conn != null)
			{
				// Empties the pool for this connection's connection string, so later opens with
				// that string create new physical connections.
				SqlConnection.ClearPool(m_conn);
			}
		}

		public void ChangeDatabase(string dbName)
		{
			if (m_conn != null)
			{
				// The connection must be open; while m_conn is null this does nothing.
				m_conn.ChangeDatabase(dbName);
			}
		}

	//------------------------------------------ END --------------------------------------------
	//														Database
	//-------------------------------------------------------------------------------------------

	//------------------------------------------ BEGIN ------------------------------------------
	//									  Open, Close StoredProcedures
			//-------------------------------------------------------------------------------------------
			public void SetCommand(string StoredProcedureName)
			{
				try
				{
					// Each call creates a new command, so parameters added to the previous command
					// do not carry over.
					m_cmd = new SqlCommand();
					m_cmd.CommandType = CommandType.StoredProcedure;
					m_cmd.CommandText = StoredProcedureName;
					m_cmd.Connection = m_conn;
					// A timeout is only applied when it is positive; otherwise the SqlCommand
					// default stays.
					if (SqlCmdTimeOut > 0)
					{
						m_cmd.CommandTimeout = SqlCmdTimeOut;
					}

					//Um eine neu erzeugte Verbindung zu ber√ºcksichtigen:
					//Die Verbindung zur Datenbank wird erst fast am Schluss
					//der Erzeugung des DbProviderSqls zugewiesen
					//Da ist der SqlCommand halt nicht von Anfang an in der
					//Transaction wenn sie in "SetCommand" definiert wird
					if (m_trans != null)
						m_cmd.Transaction = m_trans;
				}
				catch (Exception e)
				{
					if (m_ThrowExceptions)
					{
						ThrowExecption(e, "SetCommand");					
					}
				}
			}

			/// <summary>
			/// Same as SetCommand, but runs sqlStatement as plain SQL text instead of a stored
			/// procedure name.
			/// </summary>
			public void SetSqlCommand(string sqlStatement)
			{
				try
				{
					m_cmd = new SqlCommand();
					m_cmd.CommandType = CommandType.Text;
					m_cmd.CommandText = sqlStatement;
					m_cmd.Connection = m_conn;
					if (SqlCmdTimeOut > 0)
					{
						m_cmd.CommandTimeout = SqlCmdTimeOut;
					}

					//Um eine neu erzeugte Verbindung zu ber√ºcksichtigen:
					//Die Verbindung zur Datenbank wird erst fast am Schluss
					//der Erzeugung des DbProviderSqls zugewiesen
					//Da ist der SqlCommand halt nicht von Anfang an in der
					//Transaction wenn sie in "SetCommand" definiert wird
					if (m_trans != null)
						m_cmd.Transaction = m_trans;
				}
				catch (Exception e)
				{
					if (m_ThrowExceptions)
					{
						ThrowExecption(e, "SetSqlCommand");					
					}
				}
			}


			public void BeginTransaction(IsolationLevel IsoLevel)
			{
				try
				{
					// Needs an open connection. The current command joins the transaction here,
					// and SetCommand and SetSqlCommand attach any later commands to m_trans.
					m_trans = m_conn.BeginTransaction(IsoLevel);
					if (m_cmd != null)
						m_cmd.Transaction = m_trans;
				}
				catch (Exception e)
				{
					if (m_ThrowExceptions)
					{
						ThrowExecption(e, "BeginTransaction");
					}
				}				

			}

			public void CommitTransaction()
			{
				try
				{
					// Does nothing when no transaction was begun.
					if (m_trans != null)
						m_trans.Commit();
				}
				catch (Exception e)
				{
					if (m_ThrowExceptions)
					{
						ThrowExecption(e, "CommitTransaction");
					}
				}				

			}

			public void RollbackTransaction()
			{
				try
				{
					// Does nothing when no transaction was begun.
					if (m_trans != null)
						m_trans.Rollback();
				}
				catch (Exception e)
				{
					if (m_ThrowExceptions)
					{
						ThrowExecption(e, "RollbackTransaction");
					}
				}				

			}


	//------------------------------------------ END --------------------------------------------
	//										  Open, Close StoredProcedures
	//-------------------------------------------------------------------------------------------


	//------------------------------------------ BEGIN ------------------------------------------
	//									        StoredProcedures
	//-------------------------------------------------------------------------------------------
		public void ClearAllParameters()
		{
			try
			{
				if (m_cmd != null)
				{
					// Lets the same command run again with new parameter values; does nothing when
					// no command is set.
					m_cmd.Parameters.Clear();
				}
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "ClearAllParameters");
				}
			}
		}

		public void ClearDataSet()
		{
			try
			{
				if (m_data != null)
				{
					m_data.Clear();
				}
				// Setting the field to null makes the next ExecuteDataSet build a fresh DataSet;
				// otherwise Fill adds rows to the existing one.
				m_data = null;
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "ClearDataSet");
				}
			}
		}

		/// <summary>
		/// Maps only the listed DbType values; anything else falls to NVarChar. For example,
		/// DbType.Int64 or DbType.Decimal is sent as NVarChar.
		/// </summary>
		private SqlDbType GetSqlDbType(DbType stdType)
		{
			switch (stdType)
			{
				case DbType.AnsiString:
					return SqlDbType.VarChar;
				case DbType.Int32:
					return SqlDbType.Int;
				case DbType.DateTime:
					return SqlDbType.DateTime;
				case DbType.Boolean:
					return SqlDbType.Bit;
				case DbType.Binary:
					return SqlDbType.Image;
				case DbType.Guid:
					return SqlDbType.UniqueIdentifier;
				case DbType.String:
					return SqlDbType.NVarChar; //in SQL Server m√ºssen f√ºr UNICODE Unicode-Datentypen (nchar, nvarchar, ntext) verwendet werden
				case DbType.StringFixedLength:
					return SqlDbType.Char;
				default:
					return SqlDbType.NVarChar;    //in SQL Server m√ºssen f√ºr UNICODE Unicode-Datentypen (nchar, nvarchar, ntext) verwendet werden

			}
		}

		public void AddParameter(string ParameterName, DbType Type, int Length, object Value)
		{
			// Length is used as the parameter Size, with Input direction.
			AddParameter(ParameterName, Type, Length, Value, ParameterDirection.Input);
		}

		public void AddParameter(string ParameterName, DbType Type, int Size, object Value, ParameterDirection Direction) 
		{ 
			try
			{
				m_param = new SqlParameter();
				m_param.ParameterName = ParameterName;
				m_param.SqlDbType = GetSqlDbType(Type);
				// For an Output or InputOutput string parameter, Size must be large enough for the
				// returned value.
				m_param.Size = Size;
				m_param.Direction = Direction;
				m_param.Value = Value;
				// Without a command, the parameter is built but only kept in m_param and sent
				// nowhere.
				if (m_cmd != null)
				{
					m_cmd.Parameters.Add(m_param);
				}
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "AddParameter");
				}
			}
		}

		// Adds a Large text parameter(CLOB) with the given name to the Parametercollection.
		public void AddParameterLargeText(string ParameterName, string Value)
		{
			try
			{
				m_param = new SqlParameter();
				m_param.ParameterName = ParameterName;
				// No Size is set, so SqlClient takes the length from the value.
				m_param.SqlDbType = SqlDbType.NText;
				m_param.Value = Value;
				if (m_cmd != null)
				{
					m_cmd.Parameters.Add(m_param);

				}
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "AddParameterLargeText");
				}
			}
		}

		// Adds a large binary parameter with the given name to the Parametercollection.
		public void AddParameterLargeObject(string ParameterName, byte[] Value)
		{
			try
			{
				m_param = new SqlParameter();
				m_param.ParameterName = ParameterName;
				m_param.SqlDbType = SqlDbType.Image;
				m_param.Value = Value;

				if (m_cmd != null)
				{
					m_cmd.Parameters.Add(m_param);
				}
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "AddParameterLargeObject"); 
				}
			}
		}

		// Adds a parameter with the given name to the Parametercollection.
		// The value of this parameter is derived from the last call of SetParamLastUpdateBy(userName).
		public void AddParamLastUpdateBy()
		{
			try
			{
				m_param = new SqlParameter();
				// The name is fixed, so the stored procedure or statement must declare
				// @LastUpdateBy. Size 50 matches the truncation in SetParamLastUpdateBy.
				m_param.ParameterName = "@LastUpdateBy";
				m_param.SqlDbType = SqlDbType.NVarChar;
				m_param.Size = 50;
				m_param.Value = paramLastUpdateBy;
				if (m_cmd != null)
				{
					m_cmd.Parameters.Add(m_param);
				}
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "AddParameter LastUpdateBy");
				}
			}
		}
		//-------------------------------------------------------------------------------------------

		public void LogTransaction(string userName, string commandType, string commandText, string parameter)
		{
			//protokollieren erst wenn nicht das Portal verwendet wird
			if (!m_LogMode || commandText.IndexOf("PORTAL",0,commandText.Length) > -1)
				return;

			// Reached only when log mode is on and commandText does not contain "PORTAL". IndexOf
			// is case-sensitive, so "dbo.PORTAL_Get" is skipped but "dbo.portal_Get" is logged.
			if (m_LogFunction != null)
			{
				m_LogFunction(userName, commandType, commandText, parameter);
			}
		}

		public void LogTransaction(SqlCommand p_Command)
		{
			StringBuilder param = new StringBuilder();

			foreach(SqlParameter sqlParam in p_Command.Parameters)
			{
				if(sqlParam.Direction != ParameterDirection.Output)
				{
					param.Append(sqlParam.ParameterName);
					param.Append(" = ");
					if (sqlParam.Value == null)
					{
						param.Append("null");
					}
					else
					{
						param.Append(sqlParam.Value.ToString());
					}
					param.Append(",");
				}
			}

			// The logged user is the value set by SetParamLastUpdateBy.
			LogTransaction(paramLastUpdateBy, p_Command.CommandType.ToString(), p_Command.CommandText, param.ToString());
		}

		//-------------------------------------------------------------------------------------------

		public int ExecuteNonQuery()
		{
			// Holds the rows-affected count from SqlClient, which is -1 for statements that report
			// no count, for example under SET NOCOUNT ON.
			int rowsaffected = 0;

			try
			{
				if (m_cmd != null)
				{
					rowsaffected = m_cmd.ExecuteNonQuery();
				}
				// Logging comes after execution, so a command that throws is not logged.
				LogTransaction(m_cmd);
				return rowsaffected;
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "ExecuteNonQuery");
				}
			}
			// Only reached after a swallowed error, when exception mode is off.
			return 0; 
		}


		public void ExecuteNonQueryAsynch()
		{
			try
			{
				if (m_cmd != null)
				{
					// Polls every 100 ms until the command finishes, so the caller is blocked as
					// with a synchronous call. The connection needs the option added by
					// OpenConnectionAsynch. The row count is discarded and nothing is logged.
					IAsyncResult Result = m_cmd.BeginExecuteNonQuery();

					while (!Result.IsCompleted) 
					{ 
						System.Threading.Thread.Sleep(100); 
					} 
					m_cmd.EndExecuteNonQuery(Result); 					
				}
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "ExecuteNonQuery");
				}
			}
		}


		/// <summary>
		/// Same as ExecuteNonQuery without the call to LogTransaction; returns 0 when no command is
		/// set.
		/// </summary>
		public int ExecuteNonQueryWithoutLog()
		{
			try
			{
				if (m_cmd != null)
				{
					return m_cmd.ExecuteNonQuery();
				}
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "ExecuteNonQuery");
				}
			}
			return 0; 
		}

		//------------------------------------------- FOR READER ------------------------------------

		public void ExecuteReader()
		{ 
			try
			{
				if (m_cmd != null) 
				{  
					// The reader stays in m_reader for ReadNextRow and the getters. Without MARS,
					// a connection allows only one open reader, so call CloseReader before running
					// another command.
					m_reader = m_cmd.ExecuteReader(); 
				} 
			} 
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "ExecuteReader");
				}
			}
		}

		public void CloseReader()
		{
			try
			{
				if (m_reader != null) 
				{ 
					// Only closes the reader; the field still points at it, so a ReadNextRow call
					// after this fails.
					m_reader.Close(); 
				} 
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "CloseReader");
				}
			}
		}

		//------------------------------------------- FOR DataSet ------------------------------------

		public DataSet ExecuteDataSet(string name)
		{
			// Fills a table called name. Repeated calls without ClearDataSet add tables, or rows
			// to a table of the same name, in the same DataSet. The DataSet's own name is only set
			// when it is first created.
			try
			{
				if (m_data == null)
				{
					m_data = new DataSet(name);
				}
				if (m_adp == null)
				{
					m_adp = new SqlDataAdapter();
				}
				if (m_cmd != null)
				{
					// The adapter reuses the already open connection and leaves it open.
					m_adp.SelectCommand = m_cmd;
					m_adp.Fill(m_data, name);
				}
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "ExecuteDataSet(string)");
				}
			}
			return m_data;
		}

		/// <summary>
		/// When withTimeZoneAdjust is true, DateTime cells of the first table only are taken as UTC
		/// and turned into local time. For example, 12:00 becomes 14:00 on a machine at UTC+2.
		/// </summary>
		public DataSet ExecuteDataSet(bool withTimeZoneAdjust)
		{
			try
			{
				if (m_data == null)
				{
					m_data = new DataSet();
				}
				if (m_adp == null)
				{					
					m_adp = new SqlDataAdapter();
				}
				if (m_cmd != null)
				{					
					m_adp.SelectCommand = m_cmd;
					// Without a table name, Fill uses "Table", "Table1" and so on for the result
					// sets.
					m_adp.Fill(m_data);
					if(withTimeZoneAdjust)
					{
						if( m_data.Tables != null && m_data.Tables.Count > 0 && m_data.Tables[0].Rows.Count > 0 )
						{
							foreach( DataRow dataRow in m_data.Tables[0].Rows )
							{
								dataRow.BeginEdit();

								for( int i = 0; i < dataRow.ItemArray.Length; i ++ )
								{
									if( dataRow.ItemArray[i] is System.DateTime )
									{
										// The ticks are relabelled as UTC so ToLocalTime shifts
										// them; the stored value becomes Kind Local.
										dataRow[i] = new System.DateTime(((DateTime)dataRow.ItemArray[i]).Ticks, DateTimeKind.Utc).ToLocalTime();
									}                    
								}

								dataRow.EndEdit();
							}
							// Marks the converted rows as unchanged, so the adjustment is not seen
							// as pending edits by a later adapter update.
							m_data.AcceptChanges();
						}
					}
				}
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "ExecuteDataSet");
				}
			}
			return m_data;
		}

		public DataSet ExecuteDataSet()
		{
			// Plain fill, with no time zone conversion.
			return ExecuteDataSet(false);
		}

		//------------------------------------------- FOR ALL ------------------------------------

		public bool ReadNextRow() 
		{ 
			bool success = false;
			try
			{
				// Returns false once past the last row; with no reader it fails, which throws or
				// returns false depending on exception mode.
				success = m_reader.Read(); 
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "ReadNextRow");
				}
			}
			return success;
		} 


		public object GetFromReader(int index)
		{
			object returnObject = null;

			try
			{
				// A database NULL comes back as C# null rather than DBNull.Value.
				if (m_reader.IsDBNull(index))
				{ 
					returnObject = null;
				}
				else
				{
					returnObject = m_reader.GetValue(index);
				}
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					if (m_LastColumnName == string.Empty)
					{
						ThrowExecption(e, "Fehler beim Konvertieren der Spalte " + index.ToString() + " in ein Objekt");
					}
					else 
					{
						ThrowExecption(e, "Fehler beim Konvertieren der Spalte " + m_LastColumnName + " in ein Objekt");
					}
				}
			}
			return returnObject;
		}

		public object GetFromReader(string FieldName)
		{
			try
			{
				m_LastColumnName = FieldName;
				// GetOrdinal throws for an unknown column name. With exceptions on, a failing
				// inner call comes back wrapped twice: first with the column message, then with
				// "GetFromReader".
				return GetFromReader(m_reader.GetOrdinal(FieldName));
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "GetFromReader");
				}
			}
			return null;
		}

		public object GetOutputParameter(string FieldName)
		{
			object outObject = null;
			m_LastColumnName = FieldName;

			try
			{
				if (m_cmd != null)
				{
					// For a command run with ExecuteReader, output values are only filled once the
					// reader has been closed.
					outObject = m_cmd.Parameters[FieldName].Value;
				}
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "Fehler beim Konvertieren der Output-Column " + FieldName + " in ein Objekt");
				}
			}
			return outObject;
		}

		public int GetInt32FromReader(int index)
		{
			try
			{
				if (m_reader.IsDBNull(index))
				{               
					// NULL gives 0, the same as a stored 0; use IsDBNull when the two must be told
					// apart.
					return 0;
				}
				else
				{
					// Convert.ToInt32 accepts other numeric types and numeric strings. A decimal
					// 2.5 rounds to even, giving 2, while 3.5 gives 4; values beyond Int32 throw
					// an OverflowException.
					return Convert.ToInt32(GetFromReader(index));
				}
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					if (m_LastColumnName == string.Empty)
					{
						ThrowExecption(e, "Fehler beim Konvertieren der Spalte " + index.ToString() + " in einen Integer-Wert");
					}
					else 
					{
						ThrowExecption(e, "Fehler beim Konvertieren der Spalte " + m_LastColumnName + " in einen Integer-Wert");
					}
				}
				return 0;
			}
		}

		public int GetInt32FromReader(string FieldName)
		{
			try
			{
				m_LastColumnName = FieldName;
				return GetInt32FromReader(m_reader.GetOrdinal(FieldName));
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "GetInt32FromReader");
				}
			}
			return 0;
		}

		public string GetStringFromReader(int index)
		{
			try
			{
				if (m_reader.IsDBNull(index))
				{               
					return string.Empty;
				}
				else
				{
					// Convert.ToString formats numbers and dates with the current culture.
					return Convert.ToString(GetFromReader(index));
				}
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					if (m_LastColumnName == string.Empty)
					{
						ThrowExecption(e, "Fehler beim Konvertieren der Spalte " + index.ToString() + " in einen String");
					}
					else 
					{
						ThrowExecption(e, "Fehler beim Konvertieren der Spalte " + m_LastColumnName + " in einen String");
					}
				}
				return string.Empty;
			}
		}

		public string GetStringFromReader(string FieldName)
		{
			try
			{
				m_LastColumnName = FieldName;
				return GetStringFromReader(m_reader.GetOrdinal(FieldName));
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "GetStringFromReader");
				}
			}
			return string.Empty;
		}

		public bool GetBooleanFromReader(int index)
		{
			try
			{
				if (m_reader.IsDBNull(index))
				{ 
					return false;
				}
				else
				{
					// A bit column gives a bool directly, and nonzero numbers give true. Strings
					// must read "True" or "False" in any case; anything else throws.
					return Convert.ToBoolean(GetFromReader(index));
				}
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					if (m_LastColumnName == string.Empty)
					{
						ThrowExecption(e, "Fehler beim Konvertieren der Spalte " + index.ToString() + " in einen Boolean-Wert");
					}
					else 
					{
						ThrowExecption(e, "Fehler beim Konvertieren der Spalte " + m_LastColumnName + " in einen Boolean-Wert");
					}
				}
			}
			return false;
		}

		public bool GetBooleanFromReader(string FieldName)
		{
			try
			{
				m_LastColumnName = FieldName;
				return GetBooleanFromReader(m_reader.GetOrdinal(FieldName));
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "GetBooleanFromReader");
				}
			}
			return false;
		}

		public DateTime GetDateTimeFromReader(int index)
		{
			try
			{
				if (m_reader.IsDBNull(index))
				{ 
					// NULL gives DateTime.MinValue (0 ticks), as does the default returned after a
					// swallowed error below.
					return new DateTime(0);
				}
				else
				{
					return Convert.ToDateTime(GetFromReader(index));
				}
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					if (m_LastColumnName == string.Empty)
					{
						ThrowExecption(e, "Fehler beim Konvertieren der Spalte " + index.ToString() + " in einen DateTime-Wert");
					}
					else 
					{
						ThrowExecption(e, "Fehler beim Konvertieren der Spalte " + m_LastColumnName + " in einen DateTime-Wert");
					}
				}
				return new DateTime();
			}
		}

		public DateTime GetDateTimeFromReader(string FieldName)
		{
			try
			{
				m_LastColumnName = FieldName;
				return GetDateTimeFromReader(m_reader.GetOrdinal(FieldName));
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "GetDateTimeFromReader");
				}
			}
			// After a swallowed by-name failure this returns the current UTC time, unlike the
			// MinValue returned by the index overload.
			return DateTime.UtcNow;
		}

		public bool IsDBNull(int index)
		{
			try
			{
				// After a swallowed failure both overloads return true, so a missing column looks
				// like a NULL.
				return m_reader.IsDBNull(index);
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "IsDbNull");
				}
			}
			return true;
		}

		public bool IsDBNull(string FieldName)
		{
			try
			{
				return m_reader.IsDBNull(m_reader.GetOrdinal(FieldName));
			}
			catch (Exception e)
			{
				if (m_ThrowExceptions)
				{
					ThrowExecption(e, "IsDbNull");
				}
			}
			return true;
		}


		private string GetParameterString(SqlParameterCollection parmColl)
		{
			StringBuilder returnStr = new StringBuilder();

			// Uses the same "name = value," format as LogTransaction(SqlCommand).
			foreach(SqlParameter sqlParam in parmColl)
			{
				if(sqlParam.Direction != ParameterDirection.Output)
				{
					returnStr.Append(sqlParam.ParameterName);
					returnStr.Append(" = ");
					if (sqlParam.Value == null)
					{
						returnStr.Append("null");
					}
					else
					{
						returnStr.Append(sqlParam.Value.ToString());
					}
					returnStr.Append(",");
				}
			}
			return returnStr.ToString();
		}

		//------------------------------- ERROR MESSAGE HANDLING -------------------------------

		public void SetExceptionMode(bool throwException)
		{
			// Affects every later call on this instance except CloseConnection, which always
			// swallows errors.
			m_ThrowExceptions = throwException;
		}


		/// <summary>
		/// Always throws. The new Exception has title as its message and the caught exception as
		/// InnerException, so the SqlClient error detail is found there.
		/// </summary>
		private void ThrowExecption(Exception e, string title, bool logConnectionString)
		{
			StringBuilder msg = new StringBuilder();
		
			msg.Append("Database: " + m_DatabaseFullName + Environment.NewLine);
			if (m_conn != null)
			{
				if (logConnectionString)
				{
					msg.Append("DbConnectionString: " + m_conn.ConnectionString.Replace(Environment.NewLine, ""));
					msg.Append(Environment.NewLine);
				}
			}

			if (m_cmd != null)
			{
				msg.Append("Command: " + m_cmd.CommandText + "  (" + m_cmd.CommandType.ToString() + ")");
				msg.Append(Environment.NewLine);

				if (m_cmd.Parameters != null)
				{
					msg.Append("Parameter: " + GetParameterString(m_cmd.Parameters));
					msg.Append(Environment.NewLine);
				}
			}
			throw new Exception(title, e);
		}

		private void ThrowExecption(Exception e, string title)
		{
			// The two-argument form includes the connection string.
			ThrowExecption(e, title, true);
		}

		public void SetLogMode(bool on_off)
		{
			// Off suppresses all logging in LogTransaction, whatever delegate is set.
			m_LogMode = on_off;
		}

		public void SetLogFunction(LogActionFunction logAction)
		{
			m_LogFunction  = logAction;
		}

		public void SetParamLastUpdateBy(string userName)
		{
			// Cut to the 50 characters of the @LastUpdateBy parameter; a 60-character name keeps
			// its first 50.
			if (userName.Length > 50)
			{
				paramLastUpdateBy = userName.Substring(0, 50);
			}
			else
			{
				paramLastUpdateBy = userName;
			}
		}

		public bool IsConnectionStringInitialized()
		{
			// Needs a connection object: m_conn is null before any OpenConnection and after
			// CloseConnection.
			if(string.IsNullOrEmpty(m_conn.ConnectionString))
				return false;
			else
				return true;
		}
	}
}
