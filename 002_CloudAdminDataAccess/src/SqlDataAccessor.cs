/*
 * Stores and reads admin-console data in SQL Server: users, security groups and their members,
 * group assignments on items, the item tree, per-item properties and usage, and logs. Almost every
 * operation is a stored procedure named after it. Each method follows the same sequence: build a
 * command with CreateSqlCommand, add parameters, execute, map rows through the typed reader
 * helpers (which turn NULL into defaults), and release the command with CloseSqlCommand. All calls
 * share one connection field; outside a transaction each command closes that connection after use.
 * Between StartTransaction and EndTransaction, commands are enlisted in the shared transaction and
 * the connection stays open until EndTransaction commits or rolls back and discards it. Most
 * methods catch errors, report them through ReportSqlError and return a default, false, null or a
 * partial list; the last few methods let exceptions reach the caller.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Security.Principal;
using System.Text;
namespace CloudAdminDataAccess
{
	public class SqlDataAccessor : IDataAccessor, IDataAccessorSecurity
	{
		#region Variables

		/// <summary>
		/// Schema version this code expects; CheckVersion compares against it. It is public, static
		/// and writable, so a change affects every instance. If it were set to 4, a database at
		/// version 3 would be NotSupported, because VersionUpdatePossible holds only 0, 1 and 2.
		/// </summary>
		public static int CurrentDatabaseVersion = 3;
		public static Guid SettingsId = new Guid("1BF121C1-EFC4-4851-9407-D652D3B7C5BF");

		/// <summary>
		/// Holds the connection string after DecryptConnectionString has processed it; every new
		/// SqlConnection in this class is built from this value.
		/// </summary>
		private string m_ConnectionString = string.Empty;
		/// <summary>
		/// True between StartTransaction and EndTransaction. While it is set, CreateSqlCommand
		/// attaches m_Transaction instead of reopening the connection, and CloseSqlCommand leaves
		/// the connection open so later commands can join the same transaction.
		/// </summary>
		private bool m_ActiveTransaction;
		/// <summary>
		/// The single connection shared by all methods. A method that finds it closed replaces it
		/// with a new SqlConnection, and EndTransaction sets it to null.
		/// </summary>
		private SqlConnection m_Connection;
		private SqlTransaction m_Transaction;
		public bool ExportImportData;

		/// <summary>
		/// Database versions that CheckVersion reports as upgradable rather than unsupported.
		/// </summary>
		private List<int> VersionUpdatePossible = new List<int>()
			{
				0,
				1,
				2
			};

		#endregion

		#region Properties

		public string ConnectionString
		{
			get { return m_ConnectionString; }
			// The getter returns the processed string, not the assigned one. A new value only
			// affects connections created afterwards; an already open m_Connection keeps its old
			// string.
			set
			{
				m_ConnectionString = CommonHelper.Helper.ConnectionHelper.DecryptConnectionString(value);
			}
		}

		#endregion

		#region Constructor

		/// <summary>
		/// Processes the string the same way as the ConnectionString setter; no connection is
		/// opened here.
		/// </summary>
		public SqlDataAccessor(string connectionString)
		{
			m_ConnectionString = CommonHelper.Helper.ConnectionHelper.DecryptConnectionString(connectionString);
		}

		#endregion

		#region Helper

		/// <summary>
		/// Creates and opens m_Connection only when it is missing or not open, then runs the
		/// ConnectionTest procedure on it to prove the database answers. The test command is not
		/// passed to CloseSqlCommand, so the connection stays open for a following
		/// StartTransaction. Any exception, whether from opening or from the test, yields false and
		/// is not reported.
		/// </summary>
		public bool OpenConnection()
		{
			try
			{
				if (m_Connection == null || m_Connection.State != ConnectionState.Open)
				{
					m_Connection = new SqlConnection(m_ConnectionString);
					m_Connection.Open();
					// m_Connection is open at this point, so CreateSqlCommand attaches it without
					// reopening it.
					SqlCommand command = CreateSqlCommand("ConnectionTest");
					command.ExecuteNonQuery();
				}
			}
			catch(Exception)
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// Call order is StartTransaction, then any number of accessor methods, then
		/// EndTransaction. The flag is set first so every command created afterwards joins
		/// m_Transaction. A connection is only reopened if m_Connection exists but is closed. When
		/// the field is null, no connection is created here, so OpenConnection is expected to have
		/// run before.
		/// </summary>
		public void StartTransaction()
		{
			m_ActiveTransaction = true;
			if (m_Connection != null && m_Connection.State != ConnectionState.Open)
			{
				m_Connection = new SqlConnection(m_ConnectionString);
				m_Connection.Open();
			}
			m_Transaction = m_Connection.BeginTransaction();
		}

		/// <summary>
		/// Clears the transaction flag, commits or rolls back, then closes and discards the
		/// connection so the next command starts on a fresh one. If the commit or rollback throws,
		/// the error is reported and the connection is still closed; the caller is not told which
		/// outcome occurred.
		/// </summary>
		public void EndTransaction(bool commit)
		{
			m_ActiveTransaction = false;
			try
			{
				if (commit == true)
				{
					m_Transaction.Commit();
				}
				else
				{
					m_Transaction.Rollback();
				}
				if (m_Connection != null)
				{
					m_Connection.Close();
					m_Connection = null;
				}
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, null);
				if (m_Connection != null)
				{
					m_Connection.Close();
					m_Connection = null;
				}
			}
		}

		/// <summary>
		/// Posts an Error message containing the resource text, the failing procedure name (or an
		/// empty string when no command is known) and the exception. Most methods call this from
		/// their catch blocks instead of rethrowing.
		/// </summary>
		private void ReportSqlError(Exception ex, SqlCommand command)
		{
			CloudAdminAPI.Access.MessagesAccessor.Messages.AddMessage(null, CloudAdminAPI.Access.MessageTypes.Error, CloudAdminDataAccess.Properties.Resources.ErrorOnSqlCommand, command != null ? command.CommandText : string.Empty, ex);
		}

		/// <summary>
		/// Builds a stored-procedure command named commandName on m_Connection. Outside a
		/// transaction it reopens the connection when the field exists but is closed; inside one it
		/// attaches m_Transaction and leaves the connection as is. Any exception returns null, and
		/// the caller's first use of the command then throws inside its own try block.
		/// </summary>
		private SqlCommand CreateSqlCommand(string commandName)
		{
			try
			{
				SqlCommand command = new SqlCommand();
				if (!m_ActiveTransaction)
				{
					// Only an existing closed connection is renewed here; a null field stays null.
					if (m_Connection != null && m_Connection.State != ConnectionState.Open)
					{
						m_Connection = new SqlConnection(m_ConnectionString);
						m_Connection.Open();
					}
				}
				else
				{
					command.Transaction = m_Transaction;
				}
				command.Connection = m_Connection;
				command.CommandText = commandName;
				command.CommandType = CommandType.StoredProcedure;
				return command;
			}
			catch (Exception)
			{
				return null;
			}
		}

		/// <summary>
		/// Closes the command's connection unless a transaction is active, then disposes the
		/// command. All exceptions are swallowed, including the one raised when command is null, so
		/// finally blocks can call this unconditionally.
		/// </summary>
		private void CloseSqlCommand(SqlCommand command)
		{
			try
			{
				if (!m_ActiveTransaction && command.Connection != null)
				{
					command.Connection.Close();
				}
				command.Dispose();
			}
			catch (Exception)
			{
			}
		}

		#endregion

		#region VersionCheck

		/// <summary>
		/// Example: with CurrentDatabaseVersion at 3, version 3 gives Valid, 1 gives UpdateNeeded,
		/// and 4 or -1 gives NotSupported.
		/// </summary>
		public VersionCheck CheckVersion(int version)
		{
			if(version == CurrentDatabaseVersion)
			{
				return VersionCheck.Valid;
			}
			if(VersionUpdatePossible.Contains(version))
			{
				return VersionCheck.UpdateNeeded;
			}
			return VersionCheck.NotSupported;
		}

		/// <summary>
		/// Always replaces m_Connection with a new connection, runs ConnectionTest and closes the
		/// connection again. On failure the exception is handed back through ex and false is
		/// returned; nothing is reported. On success ex is left untouched.
		/// </summary>
		public bool CheckDataSourceAvailable(ref Exception ex)
		{
			try
			{
				m_Connection = new SqlConnection(m_ConnectionString);
				m_Connection.Open();
				SqlCommand command = CreateSqlCommand("ConnectionTest");
				command.ExecuteNonQuery();
				m_Connection.Close();
			}
			catch (Exception exc)
			{
				ex = exc;
				return false;
			}
			return true;
		}

		#endregion

		#region Create&Update

		/// <summary>
		/// Reads the creation time of the ItemProperties table from sysobjects with a plain text
		/// query, and returns 1999-01-01 when no such object exists. There is no catch, so
		/// connection or query errors reach the caller. The finally block closes the connection,
		/// which also ends the open reader.
		/// </summary>
		public DateTime GetCreateDate()
		{
			DateTime ret = new DateTime(1999, 1, 1);
			SqlCommand command = null;
			try
			{
				if (m_Connection == null || m_Connection.State != ConnectionState.Open)
				{
					m_Connection = new SqlConnection(m_ConnectionString);
					m_Connection.Open();
				}
				command = new SqlCommand();
				command.Connection = m_Connection;
				command.CommandText = "select crDate as myDate from sysobjects where name = 'ItemProperties'";
				command.CommandType = CommandType.Text;
				SqlDataReader dr = command.ExecuteReader();
				if (dr.Read())
				{
					ret = GetDateTimeFromReader(dr, "myDate");
				}
			}
			finally
			{
				m_Connection.Close();
			}
			return ret;
		}

		/// <summary>
		/// Opens m_Connection if needed and queries the server's UTC time. As in GetCreateDate
		/// there is no catch, so errors propagate, and the connection is closed in finally.
		/// </summary>
		public DateTime GetCurrentDate()
		{
			DateTime ret = new DateTime(1999, 1, 1);
			SqlCommand command = null;
			try
			{
				if (m_Connection == null || m_Connection.State != ConnectionState.Open)
				{
					m_Connection = new SqlConnection(m_ConnectionString);
					m_Connection.Open();
				}
				command = new SqlCommand();
				command.Connection = m_Connection;
				command.CommandText = "select getutcdate() as currentdate";
				command.CommandType = CommandType.Text;
				SqlDataReader dr = command.ExecuteReader();
				if (dr.Read())
				{
					GetDateTimeFromReader(dr, "currentdate");
				}
			}
			finally
			{
				m_Connection.Close();
			}
			return DateTime.Now;
		}

		#endregion

		#region Security

		/// <summary>
		/// Inserts the user through UserAdd, taking all five fields from user. Errors are reported,
		/// not thrown, so the caller cannot tell whether the row was written.
		/// </summary>
		public void ConsoleUserAdd(CloudAdminAPI.Security.ConsoleUser user)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("UserAdd");
				command.Parameters.AddWithValue("@UserId", user.Id);
				command.Parameters.AddWithValue("@Name", user.Username);
				command.Parameters.AddWithValue("@Domain", user.Domain);
				command.Parameters.AddWithValue("@Type", user.UserType);
				command.Parameters.AddWithValue("@Sid", user.Sid);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				CloseSqlCommand(command);
			}
		}

		/// <summary>
		/// Asks UserGetId for the id matching name, domain, type and SID, and returns the UserId of
		/// the first row. Returns Guid.Empty both when no row comes back and when the call fails,
		/// so an empty result does not tell the two apart.
		/// </summary>
		public Guid InitializeUser(string username, string domain, string sid, int type)
		{
			Guid ret = Guid.Empty;
			SqlCommand command = null;
			SqlDataReader dr = null;
			try
			{
				command = CreateSqlCommand("UserGetId");
				command.Parameters.AddWithValue("@Name", username);
				command.Parameters.AddWithValue("@Domain", domain);
				command.Parameters.AddWithValue("@Type", type);
				command.Parameters.AddWithValue("@Sid", sid);
				dr = command.ExecuteReader();
				if (dr.Read() == true)
				{
					ret = GetGuidFromReader(dr, "UserId");
				}
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				if (dr != null)
				{
					dr.Close();
				}
				CloseSqlCommand(command);
			}
			return ret;
		}

		/// <summary>
		/// Makes the same UserAdd call as ConsoleUserAdd, with the fields passed one by one instead
		/// of inside a ConsoleUser.
		/// </summary>
		public void InitializeUser(Guid userId, string username, string domain, string sid, int type)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("UserAdd");
				command.Parameters.AddWithValue("@UserId", userId);
				command.Parameters.AddWithValue("@Name", username);
				command.Parameters.AddWithValue("@Domain", domain);
				command.Parameters.AddWithValue("@Type", type);
				command.Parameters.AddWithValue("@Sid", sid);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				CloseSqlCommand(command);
			}
		}

		/// <summary>
		/// Maps every row of UserGetAll to a ConsoleUser. The integer Type column is cast straight
		/// to SecurityUserTypes, and a NULL there becomes 0. On error the users read so far are
		/// returned.
		/// </summary>
		public List<CloudAdminAPI.Security.ConsoleUser> ConsoleUserGetAll()
		{
			List<CloudAdminAPI.Security.ConsoleUser> ret = new List<CloudAdminAPI.Security.ConsoleUser>();
			CloudAdminAPI.Security.ConsoleUser user = null;
			SqlCommand command = null;
			SqlDataReader dr = null;
			try
			{
				command = CreateSqlCommand("UserGetAll");
				dr = command.ExecuteReader();
				while (dr.Read() == true)
				{
					user = new CloudAdminAPI.Security.ConsoleUser();
					user.Id = GetGuidFromReader(dr, "UserId");
					user.UserType = (CloudAdminAPI.Security.SecurityUserTypes)GetInt32FromReader(dr, "Type");
					user.Username = GetStringFromReader(dr, "Name");
					user.Domain = GetStringFromReader(dr, "Domain");
					user.Sid = GetStringFromReader(dr, "Sid");
					ret.Add(user);
				}
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				if (dr != null)
				{
					dr.Close();
				}
				CloseSqlCommand(command);
			}
			return ret;
		}

		/// <summary>
		/// Turns a flat join of groups and members into nested objects. Each group's rows must
		/// arrive together, because a new SecurityGroup starts whenever GroupId differs from the
		/// previous row's. Example: rows (G1,u1), (G1,u2), (G2, empty Id) give G1 with two users
		/// and G2 with none. On error the groups built so far are returned.
		/// </summary>
		public List<CloudAdminAPI.Security.SecurityGroup> SecurityGroupGetAll()
		{
			List<CloudAdminAPI.Security.SecurityGroup> ret = new List<CloudAdminAPI.Security.SecurityGroup>();
			CloudAdminAPI.Security.SecurityGroup group = null;
			SqlCommand command = null;
			SqlDataReader dr = null;
			try
			{
				Guid oldGroupId = Guid.Empty;
				command = CreateSqlCommand("SecurityGroupGetAll");
				dr = command.ExecuteReader();
				while (dr.Read() == true)
				{
					Guid groupId = GetGuidFromReader(dr, "GroupId");
					if (groupId != oldGroupId)
					{
						oldGroupId = groupId;
						group = new CloudAdminAPI.Security.SecurityGroup();
						group.GroupId = groupId;
						// Only the fixed admin group id is flagged as built in.
						if (groupId == CloudAdminAPI.Security.SecurityGroup.AdminGroupId)
						{
							group.BuiltInGroup = true;
						}
						group.Groupname = GetStringFromReader(dr, "Groupname");
						group.Description = GetStringFromReader(dr, "Description");
						ret.Add(group);
						group.GroupUsers = new List<CloudAdminAPI.Security.SecurityGroupUsers>();
					}
					// A group without members still yields one row, whose member Id reads as
					// Guid.Empty; such a row creates the group but adds no user.
					Guid idTmp = GetGuidFromReader(dr, "Id");
					if (idTmp != Guid.Empty)
					{
						CloudAdminAPI.Security.SecurityGroupUsers user =  new CloudAdminAPI.Security.SecurityGroupUsers();
						user.Id = GetGuidFromReader(dr, "Id");
						user.GroupId = oldGroupId;
						user.Domain = GetStringFromReader(dr, "Domain");
						user.SID = GetStringFromReader(dr, "Sid");
						user.Username = GetStringFromReader(dr, "Username");
						group.GroupUsers.Add(user);
					}
				}
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				if (dr != null)
				{
					dr.Close();
				}
				CloseSqlCommand(command);
			}
			return ret;
		}

		/// <summary>
		/// Returns true whatever the outcome; failures only show up through ReportSqlError. The
		/// same holds for the group and group-user methods from here through
		/// SecurityIdentsOfGroupRemove.
		/// </summary>
		public bool SecurityGroupRemove(Guid groupId)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("SecurityGroupRemove");
				command.Parameters.AddWithValue("@GroupId", groupId);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		public bool SecurityGroupAdd(CloudAdminAPI.Security.SecurityGroup group)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("SecurityGroupAdd");
				command.Parameters.AddWithValue("@GroupId", group.GroupId);
				command.Parameters.AddWithValue("@Groupname", group.Groupname);
				command.Parameters.AddWithValue("@Description", group.Description);
				command.ExecuteNonQuery();
				group.GroupId = (Guid)command.Parameters["@GroupId"].Value;
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		public bool SecurityGroupUsersRemove(CloudAdminAPI.Security.SecurityGroupUsers groupUsers)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("SecurityGroupUsersDelete");
				command.Parameters.AddWithValue("@GroupId", groupUsers.GroupId);
				command.Parameters.AddWithValue("@Id", groupUsers.Id);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		public bool SecurityGroupUsersAdd(CloudAdminAPI.Security.SecurityGroupUsers groupUsers)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("SecurityGroupUsersAdd");
				command.Parameters.AddWithValue("@Id", groupUsers.Id);
				// Marked InputOutput so the procedure can write back the id it stored, which is
				// then copied into groupUsers.Id. If execution fails, the copy is skipped and Id
				// keeps its old value.
				command.Parameters["@Id"].Direction = System.Data.ParameterDirection.InputOutput;
				command.Parameters.AddWithValue("@GroupId", groupUsers.GroupId);
				command.Parameters.AddWithValue("@Sid", groupUsers.SID);
				command.Parameters.AddWithValue("@Domain", groupUsers.Domain);
				command.Parameters.AddWithValue("@Username", groupUsers.Username);
				command.Parameters.AddWithValue("@UserType", groupUsers.UserType);
				command.ExecuteNonQuery();
				groupUsers.Id = (Guid)command.Parameters["@Id"].Value;
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		public bool SecurityGroupSet(CloudAdminAPI.Security.SecurityGroup group)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("SecurityGroupSet");
				command.Parameters.AddWithValue("@GroupId", group.GroupId);
				command.Parameters.AddWithValue("@Groupname", group.Groupname);
				command.Parameters.AddWithValue("@Description", group.Description);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		/// <summary>
		/// Sends the group's security idents as one string, each ident followed by a comma.
		/// Example: Read and Write become Read,Write, with a trailing comma, and an empty list
		/// becomes an empty string.
		/// </summary>
		public bool SecurityIdentsOfGroupSet(CloudAdminAPI.Security.SecurityGroupAssignments assignments)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("SecurityIdentsOfGroupSet");
				command.Parameters.AddWithValue("@ItemId", assignments.ItemId);
				command.Parameters.AddWithValue("@GroupId", assignments.GroupId);
				string idents = string.Empty;
				foreach (string str in assignments.SecurityIdents)
				{
					idents += str + ",";
				}
				command.Parameters.AddWithValue("@Idents", idents);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		/// <summary>
		/// Removes the idents of one group on one item; ItemId and GroupId together select the
		/// rows.
		/// </summary>
		public bool SecurityIdentsOfGroupRemove(CloudAdminAPI.Security.SecurityGroupAssignments assignments)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("SecurityIdentsOfGroupRemove");
				command.Parameters.AddWithValue("@ItemId", assignments.ItemId);
				command.Parameters.AddWithValue("@GroupId", assignments.GroupId);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		/// <summary>
		/// Regroups a flat result into one SecurityGroupAssignments per run of consecutive rows
		/// with equal ItemId and GroupId. Example: rows (I1,G1,a), (I1,G1,b), (I1,G2,c), (I2,G2,d)
		/// give three objects: I1/G1 with a and b, I1/G2 with c, and I2/G2 with d. Rows for the
		/// same pair that are not adjacent produce a second object for that pair.
		/// </summary>
		public List<CloudAdminAPI.Security.SecurityGroupAssignments> SecurityAssignmentsAllGet()
		{
			List<CloudAdminAPI.Security.SecurityGroupAssignments> ret = new List<CloudAdminAPI.Security.SecurityGroupAssignments>();
			SqlCommand command = null;
			SqlDataReader dr = null;
			try
			{
				// The starting values differ from Guid.Empty so the first row always opens an
				// assignment, even when its ItemId is empty. Otherwise assignment would still be
				// null when idents are added.
				Guid oldItemId = new Guid("00000000-0000-0000-0000-000000000001");
				Guid oldGroupId = new Guid("00000000-0000-0000-0000-000000000001");
				CloudAdminAPI.Security.SecurityGroupAssignments assignment = null;
				command = CreateSqlCommand("SecurityGroupAssignmentsForAllItemsGet");
				dr = command.ExecuteReader();
				while (dr.Read() == true)
				{
					Guid itemId = GetGuidFromReader(dr, "ItemId");
					Guid groupId = GetGuidFromReader(dr, "GroupId");
					// A change of item starts a new assignment whatever the group, and also resets
					// the group tracker to this row's group.
					if (itemId != oldItemId)
					{
						oldGroupId = groupId;
						oldItemId = itemId;
						assignment = new CloudAdminAPI.Security.SecurityGroupAssignments();
						assignment.GroupId = groupId;
						assignment.ItemId = itemId;
						// The admin group's name comes from the constant rather than from the row,
						// so its Groupname column is not read.
						if (assignment.GroupId == CloudAdminAPI.Security.SecurityGroup.AdminGroupId)
						{
							assignment.GroupName = CloudAdminAPI.Security.SecurityGroup.AdminGroupName;
						}
						else
						{
							assignment.GroupName = GetStringFromReader(dr, "Groupname");
						}
						ret.Add(assignment);
						assignment.SecurityIdents = new List<string>();
					}
					else if (groupId != oldGroupId)
					{
						oldGroupId = groupId;
						assignment = new CloudAdminAPI.Security.SecurityGroupAssignments();
						assignment.GroupId = groupId;
						assignment.ItemId = itemId;
						if (assignment.GroupId == CloudAdminAPI.Security.SecurityGroup.AdminGroupId)
						{
							assignment.GroupName = CloudAdminAPI.Security.SecurityGroup.AdminGroupName;
						}
						else
						{
							assignment.GroupName = GetStringFromReader(dr, "Groupname");
						}
						ret.Add(assignment);
						assignment.SecurityIdents = new List<string>();
					}
					// An empty or NULL ident means the pair exists without idents; the assignment
					// is kept with an empty list.
					string securityIdent = GetStringFromReader(dr, "SecurityIdent");
					if (! string.IsNullOrEmpty(securityIdent))
					{
						assignment.SecurityIdents.Add(securityIdent);
					}
				}
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				if (dr != null)
				{
					dr.Close();
				}
				CloseSqlCommand(command);
			}
			return ret;
		}

		/// <summary>
		/// Returns the non-empty idents stored for one group on one item, or the ones read before
		/// an error.
		/// </summary>
		public List<string> SecurityAssignmentsGroupItemGet(Guid groupId, Guid itemId)
		{
			List<string> ret = new List<string>();
			SqlCommand command = null;
			SqlDataReader dr = null;
			try
			{
				command = CreateSqlCommand("SecurityIdentsOfGroupGet");
				command.Parameters.AddWithValue("@ItemId", itemId);
				command.Parameters.AddWithValue("@GroupId", groupId);
				dr = command.ExecuteReader();
				while (dr.Read() == true)
				{
					string securityIdent = GetStringFromReader(dr, "SecurityIdent");
					if (!string.IsNullOrEmpty(securityIdent))
					{
						ret.Add(securityIdent);
					}
				}
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				if (dr != null)
				{
					dr.Close();
				}
				CloseSqlCommand(command);
			}
			return ret;
		}

		/// <summary>
		/// Finds the groups assigned to any of the given SIDs. The SIDs are quoted and
		/// comma-joined, as in 'A','B', and sent in batches whose text stays within 3400
		/// characters. Every batch's rows are appended to the same DataTable, which is then reduced
		/// to distinct non-empty GroupIds in first-seen order. On error, the list built so far is
		/// returned.
		/// </summary>
		public List<Guid> GetAllAssignedGroupsForSids(IdentityReferenceCollection sids)
		{
			List<Guid> ret = new List<Guid>();
			DataTable tab = new DataTable();

			SqlCommand command = null;
			SqlDataAdapter da = new SqlDataAdapter();
			try
			{
				bool loadAll;
				int n = 0;
				do
				{
					StringBuilder idents = new StringBuilder();
					loadAll = true;
					// The first SID of a batch is appended before any length check, so every batch
					// holds at least one SID and the loop always advances, even when one SID alone
					// exceeds the limit. An empty collection still runs one batch with an empty
					// string.
					while (n < sids.Count)
					{
						idents.Append("'" + sids[n].ToString() + "'");
						n++;
						if (n < sids.Count)
						{
							// The 3 covers the two quotes and the separating comma of the next
							// SID. Example: at 3380 characters with a 46-character SID next, 3380
							// + 46 + 3 = 3429 exceeds 3400, so this batch is sent and the next
							// pass resumes at that SID.
							if (idents.Length + sids[n].ToString().Length + 3 > 3400)
							{
								loadAll = false;
								break;
							}
							idents.Append(",");
						}
					}
					command = CreateSqlCommand("SecuritySelectGroupsForSids");
					command.Parameters.Clear();
					command.Parameters.AddWithValue("@Sids", idents.ToString());
					da.SelectCommand = command;
					da.Fill(tab);
				} while (!loadAll);

				foreach (DataRow dr in tab.Rows)
				{
					// Ids equal to Guid.Empty and ids already in ret are skipped, so a group
					// matched by several SIDs or batches appears once.
					Guid groupId = CommonHelper.Helper.Helper.GetGuidFromDataRow(dr, "GroupId");
					if (! groupId.Equals(Guid.Empty) && !ret.Contains(groupId))
					{
						ret.Add(groupId);
					}
				}
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return ret;
		}

		/// <summary>
		/// Returns the distinct non-empty GroupIds matched by the user name, or the ones read
		/// before an error.
		/// </summary>
		public List<Guid> SecurityGetAllAssignedGroupsForUsername(string username)
		{
			List<Guid> ret = new List<Guid>();
			SqlCommand command = null;
			SqlDataReader dr = null;
			try
			{
				command = CreateSqlCommand("SecuritySelectGroupsForUsername");
				command.Parameters.AddWithValue("@Username", username);
				dr = command.ExecuteReader();
				while (dr.Read() == true)
				{
					Guid groupId = GetGuidFromReader(dr, "GroupId");
					if (groupId != Guid.Empty && !ret.Contains(groupId))
					{
						ret.Add(groupId);
					}
				}
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				if (dr != null)
				{
					dr.Close();
				}
				CloseSqlCommand(command);
			}
			return ret;
		}

		/// <summary>
		/// Unlike the group methods above, this one returns false when the procedure fails.
		/// </summary>
		public bool SecurityAssignmentsGroupItemRemoveAll(Guid itemId)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("SecurityGroupAssignmentsRemove");
				command.Parameters.AddWithValue("@ItemId", itemId);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
				return false;
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		#endregion

		#region READER

		/// <summary>
		/// Each reader helper returns a fixed default for NULL instead of throwing; here the
		/// default is 0. The name-based overloads resolve the column with GetOrdinal, which throws
		/// IndexOutOfRangeException for an unknown name, so a missing column still fails the
		/// caller.
		/// </summary>
		int GetInt32FromReader(SqlDataReader reader, int columnIndex)
		{
			if (reader.IsDBNull(columnIndex))
			{
				return 0;
			}
			return reader.GetInt32(columnIndex);
		}

		int GetInt32FromReader(SqlDataReader reader, string column)
		{
			return GetInt32FromReader(reader, reader.GetOrdinal(column));
		}

		/// <summary>
		/// NULL becomes false; other values go through Convert.ToBoolean, so a bit or numeric
		/// column works, with 0 as false and any other number as true.
		/// </summary>
		bool GetBoolFromReader(SqlDataReader reader, int columnIndex)
		{
			if (reader.IsDBNull(columnIndex))
			{
				return false;
			}
			return System.Convert.ToBoolean(reader.GetValue(columnIndex));
		}

		bool GetBoolFromReader(SqlDataReader reader, string column)
		{
			return GetBoolFromReader(reader, reader.GetOrdinal(column));
		}

		/// <summary>
		/// NULL becomes an empty string, so callers cannot tell NULL from a stored empty value.
		/// </summary>
		string GetStringFromReader(SqlDataReader reader, int columnIndex)
		{
			if (reader.IsDBNull(columnIndex))
			{
				return string.Empty;
			}
			return System.Convert.ToString(reader.GetSqlString(columnIndex));
		}

		string GetStringFromReader(SqlDataReader reader, string column)
		{
			return GetStringFromReader(reader, reader.GetOrdinal(column));
		}

		/// <summary>
		/// NULL becomes the DateTime default, midnight of 0001-01-01.
		/// </summary>
		DateTime GetDateTimeFromReader(SqlDataReader reader, int columnIndex)
		{
			if (reader.IsDBNull(columnIndex))
			{
				return new DateTime();
			}
			return System.Convert.ToDateTime(reader.GetValue(columnIndex));
		}

		DateTime GetDateTimeFromReader(SqlDataReader reader, string column)
		{
			return GetDateTimeFromReader(reader, reader.GetOrdinal(column));
		}

		/// <summary>
		/// NULL becomes Guid.Empty, which the grouping loops in this class treat as no member or no
		/// group.
		/// </summary>
		Guid GetGuidFromReader(SqlDataReader reader, int columnIndex)
		{
			if (reader.IsDBNull(columnIndex))
			{
				return Guid.Empty;
			}
			return reader.GetSqlGuid(columnIndex).Value;
		}

		Guid GetGuidFromReader(SqlDataReader reader, string column)
		{
			return GetGuidFromReader(reader, reader.GetOrdinal(column));
		}

		#endregion

		#region Properties & Usage

		/// <summary>
		/// Deletes the properties row for one item, role property and user; returns false when the
		/// procedure fails.
		/// </summary>
		public bool PropertiesRemove(Guid itemId, Guid rolePropertyId, Guid userId)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("PropertiesRemove");
				command.Parameters.AddWithValue("ItemId", itemId);
				command.Parameters.AddWithValue("UserId", userId);
				command.Parameters.AddWithValue("RolePropertyId", rolePropertyId);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
				return false;
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		/// <summary>
		/// Stores the XML text of data under its user, properties id and item; returns false on
		/// failure.
		/// </summary>
		public bool PropertiesSet(CloudAdminAPI.Interfaces.IPropertiesItemData data)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("PropertiesSet");
				command.Parameters.AddWithValue("UserId", data.UserId);
				command.Parameters.AddWithValue("Data", data.XmlData);
				command.Parameters.AddWithValue("RolePropertyId", data.PropertiesId);
				command.Parameters.AddWithValue("ItemId", data.ItemId);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
				return false;
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		/// <summary>
		/// Writes the usage type as its integer value; _PropertiesUsageGet casts it back.
		/// </summary>
		public bool PropertiesUsageSet(CloudAdminAPI.Interfaces.IPropertiesItemUsage data)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("PropertiesUsageSet");
				command.Parameters.AddWithValue("ItemId", data.ItemId);
				command.Parameters.AddWithValue("UserId", data.UserId);
				command.Parameters.AddWithValue("RolePropertyId", data.PropertiesId);
				command.Parameters.AddWithValue("Usage", (int)data.UsageType);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
				return false;
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		public bool PropertiesUsageRemove(CloudAdminAPI.Interfaces.IPropertiesItemUsage data)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("PropertiesUsageRemove");
				command.Parameters.AddWithValue("ItemId", data.ItemId);
				command.Parameters.AddWithValue("UserId", data.UserId);
				command.Parameters.AddWithValue("RolePropertyId", data.PropertiesId);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
				return false;
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		/// <summary>
		/// Passes Guid.Empty for the item and role property ids that this overload does not take.
		/// </summary>
		public List<CloudAdminAPI.Interfaces.IPropertiesItemData> PropertiesGet(Guid userId)
		{
			return _PropertiesGet(userId, Guid.Empty, Guid.Empty);
		}

		public List<CloudAdminAPI.Interfaces.IPropertiesItemData> PropertiesGet(Guid userId, Guid itemId)
		{
			return _PropertiesGet(userId, itemId, Guid.Empty);
		}

		/// <summary>
		/// Returns the first matching row, or null when none match or the query failed.
		/// </summary>
		public CloudAdminAPI.Interfaces.IPropertiesItemData PropertiesGet(Guid userId, Guid itemId, Guid rolePropertyId)
		{
			List<CloudAdminAPI.Interfaces.IPropertiesItemData> temp = _PropertiesGet(userId, itemId, rolePropertyId);
			if (temp.Count > 0)
			{
				return temp[0];
			}
			return null;
		}

		/// <summary>
		/// Reads every PropertiesGet row into a PropertiesItemData; on error, the rows read so far
		/// are returned.
		/// </summary>
		public List<CloudAdminAPI.Interfaces.IPropertiesItemData> _PropertiesGet(Guid userId, Guid itemId, Guid rolePropertyId)
		{
			List<CloudAdminAPI.Interfaces.IPropertiesItemData> ret = new List<CloudAdminAPI.Interfaces.IPropertiesItemData>();
			SqlCommand command = null;
			SqlDataReader dr = null;
			try
			{
				command = CreateSqlCommand("PropertiesGet");
				command.Parameters.AddWithValue("ItemId", itemId);
				command.Parameters.AddWithValue("UserId", userId);
				command.Parameters.AddWithValue("RolePropertyId", rolePropertyId);
				dr = command.ExecuteReader();
				while (dr.Read() == true)
				{
					CloudAdminAPI.DataObjects.PropertiesItemData data = new CloudAdminAPI.DataObjects.PropertiesItemData();
					data.ItemId = GetGuidFromReader(dr, "ItemId");
					data.PropertiesId = GetGuidFromReader(dr, "RolePropertyId");
					data.UserId = GetGuidFromReader(dr, "UserId");
					data.XmlData = GetStringFromReader(dr, "Data");
					ret.Add(data);
				}
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				if (dr != null)
				{
					dr.Close();
				}
				CloseSqlCommand(command);
			}
			return ret;
		}


		public List<CloudAdminAPI.Interfaces.IPropertiesItemUsage> PropertiesUsageGet(Guid userId)
		{
			return _PropertiesUsageGet(userId, Guid.Empty, Guid.Empty);
		}

		public List<CloudAdminAPI.Interfaces.IPropertiesItemUsage> PropertiesUsageGet(Guid userId, Guid itemId)
		{
			return _PropertiesUsageGet(userId, itemId, Guid.Empty);
		}

		public CloudAdminAPI.Interfaces.IPropertiesItemUsage PropertiesUsageGet(Guid userId, Guid itemId, Guid rolePropertyId)
		{
			List<CloudAdminAPI.Interfaces.IPropertiesItemUsage> temp = _PropertiesUsageGet(userId, itemId, rolePropertyId);
			if (temp.Count > 0)
			{
				return temp[0];
			}
			return null;
		}

		/// <summary>
		/// Merges consecutive rows with the same ItemId and RolePropertyId into one usage object.
		/// The object is added when the pair changes and once more after the loop. Within a run,
		/// UserId and UsageType are overwritten row by row, so the last row's values are kept.
		/// Example: rows (I1,P1,U1,1), (I1,P1,U2,2), (I1,P2,U1,1) give I1/P1 with U2 and usage 2,
		/// and I1/P2 with U1 and usage 1.
		/// </summary>
		public List<CloudAdminAPI.Interfaces.IPropertiesItemUsage> _PropertiesUsageGet(Guid userId, Guid itemId, Guid rolePropertyId)
		{
			List<CloudAdminAPI.Interfaces.IPropertiesItemUsage> ret = new List<CloudAdminAPI.Interfaces.IPropertiesItemUsage>();
			Guid oldItemId = Guid.Empty;
			SqlCommand command = null;
			SqlDataReader dr = null;
			try
			{
				command = CreateSqlCommand("PropertiesUsageGet");
				command.Parameters.AddWithValue("ItemId", itemId);
				command.Parameters.AddWithValue("UserId", userId);
				command.Parameters.AddWithValue("RolePropertyId", rolePropertyId);
				dr = command.ExecuteReader();
				Guid oldUserId = Guid.Empty;
				Guid oldPropertiesId = Guid.Empty;
				CloudAdminAPI.DataObjects.PropertiesItemUsage usage = null;
				while (dr.Read())
				{
					if (usage == null || oldItemId != GetGuidFromReader(dr, "ItemId") || oldPropertiesId != GetGuidFromReader(dr, "RolePropertyId"))
					{
						if (usage != null)
						{
							ret.Add(usage);
						}
						usage = new CloudAdminAPI.DataObjects.PropertiesItemUsage();
						usage.ItemId = GetGuidFromReader(dr, "ItemId");
						usage.PropertiesId = GetGuidFromReader(dr, "RolePropertyId");
						oldItemId = usage.ItemId;
						oldPropertiesId = usage.PropertiesId;
					}
					usage.UserId = GetGuidFromReader(dr, "UserId");
					usage.UsageType = (CloudAdminAPI.DataObjects.PropertiesUsageTypes)GetInt32FromReader(dr, "Usage");
				}
				// Adds the last run, which the loop itself never adds.
				if (usage != null)
				{
					ret.Add(usage);
				}
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				if (dr != null)
				{
					dr.Close();
				}
				CloseSqlCommand(command);
			}
			return ret;
		}

		#endregion

		#region Item

		/// <summary>
		/// Asks ItemCopy to copy the item under the given new ids; only ItemId is read from
		/// baseItem. Returns false on failure.
		/// </summary>
		public bool ItemCopy(CloudAdminAPI.Interfaces.IBaseItem baseItem, Guid copyItemId, Guid copyParentItemId)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("ItemCopy");
				command.Parameters.AddWithValue("ItemId", baseItem.ItemId);
				command.Parameters.AddWithValue("CopyItemId", copyItemId);
				command.Parameters.AddWithValue("CopyParentItemId", copyParentItemId);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
				return false;
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		public bool BaseItemRemove(Guid itemId)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("BaseItemRemove");
				command.Parameters.AddWithValue("ItemId", itemId);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
				return false;
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		/// <summary>
		/// Sends the item's main fields in one call; the sort flag and the sequence are stored
		/// separately by BaseItemSortSet and BaseItemSequenceSet.
		/// </summary>
		public bool BaseItemSet(CloudAdminAPI.Interfaces.IBaseItem baseItem)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("BaseItemSet");
				command.Parameters.AddWithValue("ItemId", baseItem.ItemId);
				command.Parameters.AddWithValue("ParentItemId", baseItem.ParentItemId);
				command.Parameters.AddWithValue("UserId", baseItem.UserId);
				command.Parameters.AddWithValue("Text", baseItem.Text);
				command.Parameters.AddWithValue("NodeTypeId", baseItem.NodeTypeId);
				command.Parameters.AddWithValue("Description", baseItem.Description);
				command.Parameters.AddWithValue("ExternalId", baseItem.ExternalId);
				command.Parameters.AddWithValue("ImageId", baseItem.ImageId);
				command.Parameters.AddWithValue("Private", baseItem.Private);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
				return false;
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		public bool BaseItemSortSet(CloudAdminAPI.Interfaces.IBaseItem baseItem, Guid userId)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("BaseItemSortSet");
				command.Parameters.AddWithValue("ItemId", baseItem.ItemId);
				command.Parameters.AddWithValue("UserId", userId);
				command.Parameters.AddWithValue("Sort", baseItem.Sort);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
				return false;
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		/// <summary>
		/// The sequence is stored per user through the BaseItemOrderSet procedure.
		/// </summary>
		public bool BaseItemSequenceSet(CloudAdminAPI.Interfaces.IBaseItem baseItem, Guid userId)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("BaseItemOrderSet");
				command.Parameters.AddWithValue("ItemId", baseItem.ItemId);
				command.Parameters.AddWithValue("UserId", userId);
				command.Parameters.AddWithValue("Sequence", baseItem.Sequence);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
				return false;
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		/// <summary>
		/// The command is created before the try. If CreateSqlCommand returned null, the parameter
		/// access throws inside the try, is reported, and the method returns false. The same holds
		/// for the later methods of this region that create their command first.
		/// </summary>
		public bool BaseItemRolesAdd(Guid itemId, Guid roleId)
		{
			SqlCommand command = CreateSqlCommand("BaseItemRolesAdd");
			try
			{
				command.Parameters.AddWithValue("ItemId", itemId);
				command.Parameters.AddWithValue("RoleId", roleId);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
				return false;
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		public bool BaseItemRolesRemove(Guid itemId, Guid roleId)
		{
			SqlCommand command = CreateSqlCommand("BaseItemRolesRemove");
			try
			{
				command.Parameters.AddWithValue("ItemId", itemId);
				command.Parameters.AddWithValue("RoleId", roleId);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
				return false;
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		/// <summary>
		/// Groups consecutive rows by ItemId into one assignment each, collecting every row's
		/// RoleId. Example: rows (I1,R1), (I1,R2) give one object with two role ids. Returns null,
		/// not an empty list, both when there are no rows and on error.
		/// </summary>
		public List<CloudAdminAPI.Interfaces.IBaseItemRoleAssignments> BaseItemRolesGet(Guid itemId)
		{
			SqlCommand command = CreateSqlCommand("BaseItemRolesGet");
			SqlDataReader dr = null;
			List<CloudAdminAPI.Interfaces.IBaseItemRoleAssignments> data = null;
			try
			{
				command.Parameters.AddWithValue("ItemId", itemId);
				dr = command.ExecuteReader();
				Guid oldItemId = Guid.Empty;
				List<Guid> pis = null;
				while (dr.Read())
				{
					if (GetGuidFromReader(dr, "ItemId") != oldItemId)
					{
						pis = new List<Guid>();
						CloudAdminAPI.DataObjects.BaseItemRoleAssignments p = new CloudAdminAPI.DataObjects.BaseItemRoleAssignments();
						p.ItemId = GetGuidFromReader(dr, "ItemId");
						// RoleIds shares the list that later rows fill, so ids added after this
						// line still appear in p.
						p.RoleIds = pis;
						oldItemId = p.ItemId;
						if (data == null)
						{
							data = new List<CloudAdminAPI.Interfaces.IBaseItemRoleAssignments>();
						}
						data.Add(p);
					}
					Guid idnew = GetGuidFromReader(dr, "RoleId");
					pis.Add(idnew);
				}
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
				return null;
			}
			finally
			{
				if (dr != null)
				{
					dr.Close();
				}
				CloseSqlCommand(command);
			}
			return data;
		}

		/// <summary>
		/// Returns null when the user has no items or on error; callers must check for null rather
		/// than for an empty list.
		/// </summary>
		public List<CloudAdminAPI.Interfaces.IBaseItem> BaseItemGetAll(Guid userId)
		{
			SqlCommand command = CreateSqlCommand("BaseItemGetAll");
			SqlDataReader dr = null;
			List<CloudAdminAPI.Interfaces.IBaseItem> ret = null;
			try
			{
				command.Parameters.AddWithValue("UserId", userId);
				dr = command.ExecuteReader();
				while (dr.Read() == true)
				{
					if (ret == null)
					{
						ret = new List<CloudAdminAPI.Interfaces.IBaseItem>();
					}
					ret.Add(GetBaseItemFromReader(dr));
				}
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
				return null;
			}
			finally
			{
				if (dr != null)
				{
					dr.Close();
				}
				CloseSqlCommand(command);
			}
			return ret;
		}

		/// <summary>
		/// Returns the item built from the first row, or null when nothing matches or on error. The
		/// return inside the try still runs the finally that closes the reader and the command.
		/// </summary>
		public CloudAdminAPI.Interfaces.IBaseItem BaseItemGet(Guid itemId, Guid userId)
		{
			SqlCommand command = CreateSqlCommand("BaseItemGet");
			SqlDataReader dr = null;
			try
			{
				command.Parameters.AddWithValue("ItemId", itemId);
				command.Parameters.AddWithValue("UserId", userId);
				dr = command.ExecuteReader();
				if (dr.Read() == true)
				{
					return GetBaseItemFromReader(dr);
				}
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
				return null;
			}
			finally
			{
				if (dr != null)
				{
					dr.Close();
				}
				CloseSqlCommand(command);
			}
			return null;
		}

		/// <summary>
		/// As in BaseItemGetAll, null stands for both no children and failure.
		/// </summary>
		public List<CloudAdminAPI.Interfaces.IBaseItem> BaseItemGetChilds(Guid parentItemId, Guid userId)
		{
			SqlCommand command = CreateSqlCommand("BaseItemGetChilds");
			List<CloudAdminAPI.Interfaces.IBaseItem> ret = null;
			SqlDataReader dr = null;
			try
			{
				command.Parameters.AddWithValue("ParentItemId", parentItemId);
				command.Parameters.AddWithValue("UserId", userId);
				dr = command.ExecuteReader();
				while (dr.Read() == true)
				{
					if (ret == null)
					{
						ret = new List<CloudAdminAPI.Interfaces.IBaseItem>();
					}
					ret.Add(GetBaseItemFromReader(dr));
				}
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
				return null;
			}
			finally
			{
				if (dr != null)
				{
					dr.Close();
				}
				CloseSqlCommand(command);
			}
			return ret;
		}

		/// <summary>
		/// Tells whether an optional column exists and holds a value. GetOrdinal throws
		/// IndexOutOfRangeException for an unknown column rather than returning a negative index,
		/// so an absent column lands in the catch, which also posts an error message every time.
		/// </summary>
		bool HasColumnAndNotDbNull(SqlDataReader r, string columnName)
		{
			try
			{
				int index = r.GetOrdinal(columnName);
				if (index < 0)
				{
					return false;
				}
				if (r.IsDBNull(index))
				{
					return false;
				}
			}
			catch (IndexOutOfRangeException ex)
			{
				ReportSqlError(ex, null);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Maps one row to a BaseItem. Sort, ParentSort and Sequence are read only when
		/// HasColumnAndNotDbNull finds them; when a column is absent or NULL, Sort and Sequence
		/// keep the BaseItem's initial values.
		/// </summary>
		CloudAdminAPI.DataObjects.BaseItem GetBaseItemFromReader(SqlDataReader reader)
		{
			CloudAdminAPI.DataObjects.BaseItem baseItem = new CloudAdminAPI.DataObjects.BaseItem();
			baseItem.ItemId = GetGuidFromReader(reader, "ItemId");
			baseItem.ParentItemId = GetGuidFromReader(reader, "ParentItemId");
			baseItem.UserId = GetGuidFromReader(reader, "UserId");
			baseItem.NodeTypeId = GetGuidFromReader(reader, "NodeTypeId");
			baseItem.ImageId = GetGuidFromReader(reader, "ImageId");
			baseItem.Text = GetStringFromReader(reader, "Text");
			baseItem.Description = GetStringFromReader(reader, "Description");
			baseItem.ExternalId = GetStringFromReader(reader, "ExternalId");
			baseItem.Private = GetBoolFromReader(reader, "Private");
			if (HasColumnAndNotDbNull(reader, "Sort"))
			{
				baseItem.Sort = GetBoolFromReader(reader, "Sort");
			}
			if (HasColumnAndNotDbNull(reader, "ParentSort"))
			{
				baseItem.ParentSort = GetBoolFromReader(reader, "ParentSort");
			}
			else
			{
				// Without a ParentSort value, a root item (one whose ParentItemId is empty) gets
				// false; any other item keeps its initial value.
				if (baseItem.ParentItemId.Equals(Guid.Empty))
				{
					baseItem.ParentSort = false;
				}
			}
			if (HasColumnAndNotDbNull(reader, "Sequence"))
			{
				baseItem.Sequence = GetInt32FromReader(reader, "Sequence");
			}
			return baseItem;
		}

		#endregion

		#region Logs

		/// <summary>
		/// Writes one log entry; returns false on failure.
		/// </summary>
		public bool LogsAdd(CloudAdminAPI.Interfaces.LogItem logItem)
		{
			SqlCommand command = null;
			try
			{
				// Replaces a null user name with an empty string before sending; this also changes
				// the caller's logItem.
				if (logItem.Username == null)
				{
					logItem.Username = string.Empty;
				}
				command = CreateSqlCommand("LogsAdd");
				command.Parameters.AddWithValue("LogId", logItem.LogId);
				command.Parameters.AddWithValue("LogType", logItem.LogType);
				command.Parameters.AddWithValue("Username", logItem.Username);
				command.Parameters.AddWithValue("ItemName", logItem.ItemName);
				command.Parameters.AddWithValue("Computer", logItem.Computername);
				command.Parameters.AddWithValue("ItemId", logItem.ItemId);
				command.Parameters.AddWithValue("Details", logItem.Details);
				// The timestamp is sent only when SetTimestampByCode is set, and then in UTC;
				// otherwise no Timestamp parameter is passed.
				if (logItem.SetTimestampByCode)
				{
					command.Parameters.AddWithValue("Timestamp", logItem.Timestamp.ToUniversalTime());
				}
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
				return false;
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		/// <summary>
		/// Runs LogsRemove once per id on the same command, clearing the parameters each time. A
		/// null list becomes a single call with Guid.Empty as LogId. If one call fails, the
		/// remaining ids are skipped and false is returned, while earlier deletions stay done.
		/// </summary>
		public bool LogsRemove(CloudAdminAPI.Interfaces.LogTypes logType, Guid itemId, List<Guid> logIds)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("LogsRemove");
				if (logIds == null)
				{
					logIds = new List<Guid>();
					logIds.Add(Guid.Empty);
				}
				foreach(Guid id in logIds)
				{
					command.Parameters.Clear();
					command.Parameters.AddWithValue("ItemId", itemId);
					command.Parameters.AddWithValue("LogType", (int)logType);
					command.Parameters.AddWithValue("LogId", id);
					command.ExecuteNonQuery();
				}
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
				return false;
			}
			finally
			{
				CloseSqlCommand(command);
			}
			return true;
		}

		/// <summary>
		/// Uses the shared procedure with Count set to 0; LogsRemoveByCount below does the reverse
		/// with Days set to 0. Errors are reported, not returned.
		/// </summary>
		public void LogsRemoveByDays(CloudAdminAPI.Interfaces.LogTypes logType, int days)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("LogsRemoveByDaysAndCount");
				command.Parameters.Clear();
				command.Parameters.AddWithValue("LogType", (int)logType);
				command.Parameters.AddWithValue("Days", days);
				command.Parameters.AddWithValue("Count", 0);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				CloseSqlCommand(command);
			}
		}

		public void LogsRemoveByCount(CloudAdminAPI.Interfaces.LogTypes logType, int count)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("LogsRemoveByDaysAndCount");
				command.Parameters.Clear();
				command.Parameters.AddWithValue("LogType", (int)logType);
				command.Parameters.AddWithValue("Days", 0);
				command.Parameters.AddWithValue("Count", count);
				command.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				CloseSqlCommand(command);
			}
		}

		/// <summary>
		/// Filters by log type, item, time range, item name, user and computer. The range bounds
		/// are converted to UTC before sending, matching the UTC timestamps that LogsAdd sends. On
		/// error the entries read so far are returned.
		/// </summary>
		public List<CloudAdminAPI.Interfaces.LogItem> LogsGet(CloudAdminAPI.Interfaces.LogTypes logType, Guid itemId, DateTime startDate, DateTime endDate, string itemName, string username, string computer)
		{
			SqlCommand command = null;
			SqlDataReader dr = null;
			List<CloudAdminAPI.Interfaces.LogItem> ret = new List<CloudAdminAPI.Interfaces.LogItem>();
			try
			{
				command = CreateSqlCommand("LogsGet");
				command.Parameters.AddWithValue("LogType", (int)logType);
				command.Parameters.AddWithValue("ItemId", itemId);
				command.Parameters.AddWithValue("WhereDateStart", startDate.ToUniversalTime());
				command.Parameters.AddWithValue("WhereDateEnd", endDate.ToUniversalTime());
				command.Parameters.AddWithValue("WhereItemName", itemName);
				command.Parameters.AddWithValue("WhereUsername", username);
				command.Parameters.AddWithValue("WhereComputer", computer);

				dr = command.ExecuteReader();
				while (dr.Read())
				{
					if (ret == null)
					{
						ret = new List<CloudAdminAPI.Interfaces.LogItem>();
					}

					CloudAdminAPI.Interfaces.LogItem logItem = new CloudAdminAPI.Interfaces.LogItem();
					logItem.LogId = GetGuidFromReader(dr, "LogId");
					logItem.LogType = (CloudAdminAPI.Interfaces.LogTypes)GetInt32FromReader(dr, "LogType");
					// SQL datetime values arrive with DateTimeKind.Unspecified, which ToLocalTime
					// treats as UTC, so each stored UTC timestamp is shifted to local time.
					logItem.Timestamp = GetDateTimeFromReader(dr, "Timestamp").ToLocalTime();
					logItem.Username = GetStringFromReader(dr, "Username");
					logItem.ItemId = GetGuidFromReader(dr, "ItemId");
					logItem.ItemName = GetStringFromReader(dr, "ItemName");
					logItem.Computername = GetStringFromReader(dr, "Computer");
					logItem.Details = GetStringFromReader(dr, "Details");
					ret.Add(logItem);
				}
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
			}
			finally
			{
				if (dr != null)
				{
					dr.Close();
				}
				CloseSqlCommand(command);
			}
			return ret;
		}

		#endregion

		#region Security

		/// <summary>
		/// Explicit IDataAccessorSecurity version of the batched SID lookup, using the same
		/// 3400-character batches as the public method. It reads each batch with a data reader
		/// instead of a DataTable, and returns null on error where the public method returns what
		/// it has.
		/// </summary>
		List<Guid> IDataAccessorSecurity.GetAllAssignedGroupsForSids(IdentityReferenceCollection sids)
		{
			List<Guid> ret = new List<Guid>();

			SqlCommand command = null;
			SqlDataReader dr = null;
			try
			{
				bool loadAll;
				int n = 0;
				do
				{
					StringBuilder idents = new StringBuilder();
					loadAll = true;
					while (n < sids.Count)
					{
						idents.Append("'" + sids[n].ToString() + "'");
						n++;
						if (n < sids.Count)
						{
							if (idents.Length + sids[n].ToString().Length + 3 > 3400)
							{
								loadAll = false;
								break;
							}
							idents.Append(",");
						}
					}
					command = CreateSqlCommand("SecuritySelectGroupsForSids");
					command.Parameters.Clear();
					command.Parameters.AddWithValue("Sids", idents.ToString());
					dr = command.ExecuteReader();
					while (dr.Read() == true)
					{
					    Guid groupId = GetGuidFromReader(dr, "GroupId");
					    // new Guid() equals Guid.Empty, so empty ids are skipped here as in the
					    // other lookups.
					    Guid compGuid = new Guid();
					    if (!compGuid.Equals(groupId) && !ret.Contains(groupId))
						{
						    ret.Add(groupId);
					    }
				    }
					// The reader has to be closed before the next batch runs a command on the same
					// connection.
					if (dr != null)
					{
						dr.Close();
					}

				} while (!loadAll);
			}
			catch (Exception ex)
			{
				ReportSqlError(ex, command);
				return null;
			}
			finally
			{
				if (dr != null)
				{
					dr.Close();
				}
				CloseSqlCommand(command);
			}
			return ret;
		}

		/// <summary>
		/// Same lookup as SecurityGetAllAssignedGroupsForUsername but without a catch: errors reach
		/// the caller, while finally still closes the reader and the command. The methods from here
		/// to the end follow this pattern.
		/// </summary>
		public List<Guid> GetAllAssignedGroupsForUsername(string username)
		{
			List<Guid> ret = new List<Guid>();
			SqlCommand command = null;
			SqlDataReader dr = null;
			try
			{
				command = CreateSqlCommand("SecuritySelectGroupsForUsername");
				command.Parameters.AddWithValue("Username", username);
				dr = command.ExecuteReader();
				while (dr.Read() == true)
				{
				    Guid groupId = GetGuidFromReader(dr, "GroupId");
				    Guid empty = Guid.Empty;
				    if (!empty.Equals(groupId) && !ret.Contains(groupId))
					{
					    ret.Add(groupId);
				    }
			    }
			}
			finally
			{
				if (dr != null)
				{
					dr.Close();
				}
				CloseSqlCommand(command);
			}
			return ret;
		}

		/// <summary>
		/// Returns false as soon as any row reports a UserCount above 0. Returns true when no row
		/// does, including when the procedure returns no rows. The early return still passes
		/// through finally.
		/// </summary>
		public bool UserCheckUpdate(string userNew, string domainNew, string sidNew, CloudAdminAPI.Security.SecurityUserTypes typeNew)
		{
			SqlCommand command = null;
			SqlDataReader dr = null;
			try
			{
				command = CreateSqlCommand("UserCheckUpdate");
				command.Parameters.AddWithValue("Name", userNew);
				command.Parameters.AddWithValue("Domain", domainNew);
				command.Parameters.AddWithValue("Sid", sidNew);
				command.Parameters.AddWithValue("Type", (int)typeNew);
				dr = command.ExecuteReader();
				while (dr.Read() == true)
				{
					int userCount = GetInt32FromReader(dr, "UserCount");
					if (userCount > 0)
					{
						return false; // can not update
					}
				}
			}
			finally
			{
				if (dr != null)
				{
					dr.Close();
				}
				CloseSqlCommand(command);
			}
			return true;
		}

		/// <summary>
		/// Overwrites the stored fields of the user userId; the type is sent as its integer value.
		/// </summary>
		public void UserUpdate(Guid userId, string domainNew, string sidNew, string userNew, CloudAdminAPI.Security.SecurityUserTypes typeNew)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("UserUpdate");
				command.Parameters.AddWithValue("UserId", userId);
				command.Parameters.AddWithValue("Domain", domainNew);
				command.Parameters.AddWithValue("Sid", sidNew);
				command.Parameters.AddWithValue("Name", userNew);
				command.Parameters.AddWithValue("Type", (int)typeNew);
				command.ExecuteNonQuery();
			}
			finally
			{
				CloseSqlCommand(command);
			}

		}

		/// <summary>
		/// Collects the Name column of every row; NULL names arrive as empty strings.
		/// </summary>
		public List<string> UserGetSingleUsernames()
		{
			SqlCommand command = null;
			SqlDataReader dr = null;
			List<string> names = new List<string>();
			try
			{
				command = CreateSqlCommand("UserGetSingleUsernames");
				dr = command.ExecuteReader();
				while (dr.Read() == true)
				{
					names.Add(GetStringFromReader(dr, "Name"));
				}
			}
			finally
			{
				if (dr != null)
				{
					dr.Close();
				}
				CloseSqlCommand(command);
			}
			return names;

		}

		/// <summary>
		/// Runs the ClearAll procedure, passing the current user's id.
		/// </summary>
		public void ClearAll(Guid currentUserId)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("ClearAll");
				command.Parameters.AddWithValue("@CurrentUserId", currentUserId);
				command.ExecuteNonQuery();
			}
			finally
			{
				CloseSqlCommand(command);
			}
		}

		/// <summary>
		/// Deletes the user through the UserRemove procedure.
		/// </summary>
		public void UserDelete(Guid userId)
		{
			SqlCommand command = null;
			try
			{
				command = CreateSqlCommand("UserRemove");
				command.Parameters.AddWithValue("UserId", userId);
				command.ExecuteNonQuery();
			}
			finally
			{
				CloseSqlCommand(command);
			}
		}

		#endregion
	}
}
