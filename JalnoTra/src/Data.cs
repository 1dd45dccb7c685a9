/*
 * Wraps the application's SQL Server stored procedures in static methods, one per procedure, so
 * callers never build commands themselves. Each method opens a fresh connection from the string
 * set through ConnectionString, builds a stored-procedure command, adds named parameters through
 * the AddParameter or ToParam helpers, and then either executes it or returns a reader. A returned
 * reader closes its connection when the reader is closed. Write methods read an @ErrorCode output
 * parameter and turn a nonzero code into an Exception whose text comes from GetErrorMessage, which
 * depends on the ErrorCodes table filled once by LoadErrorCodes. The GetNull* helpers map DBNull
 * columns in returned readers to defaults or nullable values.
 */
using System;
using System.Collections;
using System.Data;
using System.Data.SqlClient;

namespace JalnoTra
{
	/// <summary>
	/// All members are static, so the connection string, the cached error codes and the scratch
	/// parameter field are shared by every caller in the process.
	/// </summary>
	internal static class Data
	{
		#region "Fields"

		/// <summary>
		/// Scratch field used by every AddParameter overload: each call replaces it with a new
		/// parameter before adding it to the command, and nothing else reads it.
		/// </summary>
		private static SqlParameter parm;
		/// <summary>
		/// Maps an int error code to its ErrorCode entry and stays null until LoadErrorCodes runs;
		/// while it is null or lacks a code, GetErrorMessage falls back to a generic message.
		/// </summary>
		internal static Hashtable ErrorCodes = null;

		#endregion

		#region "Properties"
		/// <summary>
		/// Write-only backing value read by OpenConnection, which checks it for null on every call,
		/// so it can be set or replaced at any time before the next database call.
		/// </summary>
		private static string m_ConnectionString;
		internal static string ConnectionString
		{
			set {m_ConnectionString = value;}
		}
		#endregion

		/// <summary>
		/// Runs p_GetVersion with Version_Type set to "Database" and returns the open reader;
		/// closing that reader also closes the connection because of
		/// CommandBehavior.CloseConnection.
		/// </summary>
		internal static SqlDataReader GetDatabaseVersion()
		{
			SqlDataReader rdr;
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_GetVersion");

				AddParameter(cmd, "Version_Type", "Database");

				rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection);
				return rdr;
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Fills the ErrorCodes cache from p_GetErrorCodes, keyed by ErrorCodeID; once the table is
		/// non-null, later calls return at once.
		/// </summary>
		internal static void LoadErrorCodes()
		{
			if(ErrorCodes != null)
				return;
			// The table is assigned before the query runs, so a later call finds it non-null and
			// returns whatever the outcome of this load.
			ErrorCodes = new Hashtable();
			try
			{
				SqlConnection cn = OpenConnection();
				SqlCommand cmd = StartCommand(cn, "p_GetErrorCodes");
				SqlDataReader rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection);
				while(rdr.Read())
				{
					// Each column is cast directly, so ErrorCodeID must come back as an int and
					// the two text columns as non-null strings; Hashtable.Add throws if two rows
					// share an ErrorCodeID.
					ErrorCodes.Add((int)rdr["ErrorCodeID"], new ErrorCode((int)rdr["ErrorCodeID"], (string)rdr["ErrorDescription"], (string)rdr["Source"]));
				}
				rdr.Close();
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		internal static SqlDataReader GetUsersInGroup(UserGroup User)
		{
			SqlDataReader rdr;
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_GetUsersInGroup");

				AddParameter(cmd, "GroupID", User.ID);

				rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection);
				return rdr;
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		internal static void SaveUser(UserGroup user, int CreatedBy)
		{
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_SaveUser");

				// For a new row the InputOutput parameter starts with no value and the procedure
				// supplies the ID; for an existing row the current ID goes in and comes back out.
				if(user.ID == 0)
					AddParameter(cmd, "UserID", ParameterDirection.InputOutput);
				else
					AddParameter(cmd, "UserID", user.ID, ParameterDirection.InputOutput);

				AddParameter(cmd, "Name", user.Name);
				AddParameter(cmd, "Description", user.Description);
				AddParameter(cmd, "IsGroup", user.IsGroup);
				AddParameter(cmd, "IsActive", user.IsActive);
				AddParameter(cmd, "ChangedUserID", CreatedBy);
				AddParameter(cmd, "ErrorCode", ParameterDirection.Output);

				cmd.ExecuteNonQuery();
				// A nonzero @ErrorCode throws before user.ID is assigned, so a failed save leaves
				// the object's ID as it was.
				if((int)cmd.Parameters["@ErrorCode"].Value != 0)
				{
					throw (new Exception(GetErrorMessage((int)cmd.Parameters["@ErrorCode"].Value, "p_SaveUser")));
				}
				user.ID = Convert.ToInt32(cmd.Parameters["@UserID"].Value);
				cn.Close();
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		internal static SqlDataReader GetUsers()
		{
			SqlDataReader rdr;
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_GetUsers");
				rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection);
				return rdr;
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Looks a user up by ID when one is given, otherwise by UserName; only one of the two
		/// parameters is ever sent.
		/// </summary>
		internal static SqlDataReader GetUserInfo(int? ID, string UserName)
		{
			SqlDataReader rdr;
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_GetUserInfo");
				if(ID != null)
					AddParameter(cmd, "UserID", ID.Value);
				else
					AddParameter(cmd, "UserName", UserName);
				AddParameter(cmd, "ErrorCode", ParameterDirection.Output);

				rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection);

				// The error code comes after the rows, so it is there only once the reader is closed:
				// a lookup that found no user closes it here to read the code.
				if(!rdr.HasRows)
					rdr.Close();
				// GetErrorCodeValue treats a still-null output as 0. When rows came back the
				// reader is still open and the lookup counts as a success; after the close above,
				// the real code is read, so, for example, a code of 3 throws with its mapped
				// message.
				if(GetErrorCodeValue(cmd, 0) != 0)
				{
					throw (new Exception(GetErrorMessage((int)cmd.Parameters["@ErrorCode"].Value, "p_GetUserInfo")));
				}

				// When no rows came back and the code was 0, the reader returned here is already
				// closed, and calling Read on it throws.
				return rdr;
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Links a user to a group and writes the new row's ID back to userAssignment.ID; only the
		/// IDs of the User and Group objects are sent.
		/// </summary>
		internal static void InsertUserAssignment(UserAssignment userAssignment, int CreatedBy)
		{
			SqlConnection cn;
			SqlCommand cmd;
			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_InsertUserAssignment");
				// No input value is given, so the ID always comes from the procedure, even if
				// userAssignment.ID was already set.
				AddParameter(cmd, "UserAssignmentID", ParameterDirection.InputOutput);
				AddParameter(cmd, "UserID", userAssignment.User.ID);
				AddParameter(cmd, "GroupID", userAssignment.Group.ID);
				AddParameter(cmd, "CreatedBy", CreatedBy);
				AddParameter(cmd, "ErrorCode", ParameterDirection.Output);
				cmd.ExecuteNonQuery();
				if(GetErrorCodeValue(cmd,0) != 0)
				{
					throw(new Exception(GetErrorMessage((int)cmd.Parameters["@ErrorCode"].Value, "p_InsertUserAssignment")));
				}
				userAssignment.ID = Convert.ToInt32(cmd.Parameters["@UserAssignmentID"].Value);
				cn.Close();
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		internal static void DeleteUserAssignment(int ID)
		{
			SqlConnection cn;
			SqlCommand cmd;
			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_DeleteUserAssignment");
				AddParameter(cmd, "UserAssignmentID", ID);
				cmd.ExecuteNonQuery();
				cn.Close();
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		internal static SqlDataReader GetGroupsForUser(UserGroup User)
		{
			SqlDataReader rdr;
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_GetGroupsForUser");

				AddParameter(cmd, "UserGroupID", User.ID);

				rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection);
				return rdr;
			}
			catch(Exception ex)
			{
				throw ex;
			}

		}
		
		internal static SqlDataReader GetUsersForGroup(UserGroup User)
		{
			SqlDataReader rdr;
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_GetUsersForGroup");

				AddParameter(cmd, "GroupID", User.ID);

				rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection);
				return rdr;
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Saves one annotation value for a media item; UserAnnotation.ID is sent as InputOutput,
		/// and an ID of 0 is replaced by the one the procedure returns.
		/// </summary>
		internal static void SaveUserAnnotation(UserAnnotation UserAnnotation, int MediaItemID, int UserID)
		{
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_SaveUserAnnotation");

				AddParameter(cmd, "UserAnnotationID", UserAnnotation.ID, ParameterDirection.InputOutput);
				AddParameter(cmd, "MediaItemID", MediaItemID);
				AddParameter(cmd, "Name", UserAnnotation.AnnotationName);
				AddParameter(cmd, "Value", UserAnnotation.Value);
				AddParameter(cmd, "UserID", UserID);
				AddParameter(cmd, "ErrorCode", ParameterDirection.Output);

				cmd.ExecuteNonQuery();
				// The ID is copied before the error check, so a new annotation can receive an ID
				// even when the nonzero-code check then throws.
				if(UserAnnotation.ID == 0)
					UserAnnotation.ID = Convert.ToInt32(cmd.Parameters["@UserAnnotationID"].Value);
				if(GetErrorCodeValue(cmd,0) != 0)
				{
					throw new Exception(GetErrorMessage((int)cmd.Parameters["@ErrorCode"].Value, "p_saveUserAnnotation"));
				}
				cn.Close();
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		internal static void SaveOverlay(Overlay overlay, int MediaItemID, int UserID)
		{
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_SaveOverlay");
				AddParameter(cmd, "OverlayID", overlay.ID, ParameterDirection.InputOutput);
				AddParameter(cmd, "MediaItemID", MediaItemID);
				AddParameter(cmd, "Frame", overlay.Frame);
				AddParameter(cmd, "Duration", overlay.Duration);
				AddParameter(cmd, "Image", overlay.Image);
				AddParameter(cmd, "UserID", UserID);
				AddParameter(cmd, "ErrorCode", ParameterDirection.Output);

				cmd.ExecuteNonQuery();
				if(overlay.ID == 0)
					overlay.ID = Convert.ToInt32(cmd.Parameters["@OverlayID"].Value);
				if(GetErrorCodeValue(cmd,0) != 0)
				{
					throw new Exception(GetErrorMessage((int)cmd.Parameters["@ErrorCode"].Value, "p_saveOverlay"));
				}
				cn.Close();
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}
		
		internal static void DeleteUserAnnotation(int ID)
		{
			SqlConnection cn;
			SqlCommand cmd;
			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_DeleteUserAnnotation");
				AddParameter(cmd, "UserAnnotationID", ID);
				cmd.ExecuteNonQuery();
				cn.Close();
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}


		/// <summary>
		/// Mirrors DeleteUserAnnotation for overlays, also without an error-code check.
		/// </summary>
		internal static void DeleteOverlay(int ID)
		{
			SqlConnection cn;
			SqlCommand cmd;
			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_DeleteOverlay");
				AddParameter(cmd, "OverlayID", ID);
				cmd.ExecuteNonQuery();
				cn.Close();
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}
		/// <summary>
		/// Returns a reader over p_GetUserAnnotations for one media item; closing it closes the
		/// connection.
		/// </summary>
		internal static SqlDataReader GetUserAnnotations(int MediaItemID)
		{
			SqlDataReader rdr;
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_GetUserAnnotations");
				AddParameter(cmd, "MediaItemID", MediaItemID);

				rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection);
				return rdr;
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Same as GetUserAnnotations but for the media item's overlays.
		/// </summary>
		internal static SqlDataReader GetOverlays(int MediaItemID)
		{
			SqlDataReader rdr;
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_GetOverlays");
				AddParameter(cmd, "MediaItemID", MediaItemID);

				rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection);
				return rdr;
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Takes no parameters and returns every row p_GetUserAnnotationDefinitions produces.
		/// </summary>
		internal static SqlDataReader GetUserAnnotationDefinitions()
		{
			SqlDataReader rdr;
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_GetUserAnnotationDefinitions");
				rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection);
				return rdr;
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Returns the definitions linked to one media item, in whatever order the procedure yields
		/// them.
		/// </summary>
		internal static SqlDataReader GetMediaItemUserAnnotationDefinitions(int MediaItemID)
		{
			SqlDataReader rdr;
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_GetMediaItemUserAnnotationDefinitions");
				AddParameter(cmd, "MediaItemID", MediaItemID);

				rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection);
				return rdr;
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}
		[Obsolete]
		internal static void InsertMediaItemUserAnnotationDefinition(MediaItemUserAnnotationDefinition mediaItemUserAnnotationDefinition, int UserID)
		{
			SqlConnection cn;
			SqlCommand cmd;
			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_InsertMediaItemUserAnnotationDefinition");
				// An ID of 0 is sent as DBNull through the nullable overload so the procedure
				// assigns one; the resulting @ID overwrites the object's ID only after a zero
				// error code.
				if(mediaItemUserAnnotationDefinition.ID != 0)
					AddParameter(cmd, "ID", mediaItemUserAnnotationDefinition.ID, ParameterDirection.InputOutput);
				else
					AddParameter(cmd, "ID", (int?)null, ParameterDirection.InputOutput);
				AddParameter(cmd, "MediaItemID", mediaItemUserAnnotationDefinition.MediaItemID);
				AddParameter(cmd, "UserAnnotationDefinitionID", mediaItemUserAnnotationDefinition.UserAnnotationDefinition.ID);
				AddParameter(cmd, "UserID", UserID);
				AddParameter(cmd, "ErrorCode", ParameterDirection.Output);
				cmd.ExecuteNonQuery();
				if(GetErrorCodeValue(cmd,0) != 0)
				{
					throw(new Exception(GetErrorMessage((int)cmd.Parameters["@ErrorCode"].Value, "p_InsertMediaItemUserAnnotationDefinition")));
				}
				mediaItemUserAnnotationDefinition.ID = Convert.ToInt32(cmd.Parameters["@ID"].Value);
				cn.Close();
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}
		/// <summary>
		/// Sends AnnotationOrder as well as the fields the plain insert sends, and retries through
		/// the plain insert when SQL Server raises error number 8144.
		/// </summary>
		internal static void InsertMediaItemUserAnnotationDefinitionOrdered(MediaItemUserAnnotationDefinition mediaItemUserAnnotationDefinition, int UserID)
		{
			// Starts as null so the SqlException handler can tell whether a connection was opened
			// before it closes it.
			SqlConnection cn = null;
			SqlCommand cmd;
			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_InsertMediaItemUserAnnotationDefinition");
				if(mediaItemUserAnnotationDefinition.ID != 0)
					AddParameter(cmd, "ID", mediaItemUserAnnotationDefinition.ID, ParameterDirection.InputOutput);
				else
					AddParameter(cmd, "ID", (int?)null, ParameterDirection.InputOutput);
				AddParameter(cmd, "MediaItemID", mediaItemUserAnnotationDefinition.MediaItemID);
				AddParameter(cmd, "UserAnnotationDefinitionID", mediaItemUserAnnotationDefinition.UserAnnotationDefinition.ID);
				AddParameter(cmd, "UserID", UserID);
				AddParameter(cmd, "ErrorCode", ParameterDirection.Output);
				AddParameter(cmd, "AnnotationOrder", mediaItemUserAnnotationDefinition.AnnotationOrder);
				cmd.ExecuteNonQuery();
				if(GetErrorCodeValue(cmd,0) != 0)
				{
					throw(new Exception(GetErrorMessage((int)cmd.Parameters["@ErrorCode"].Value, "p_InsertMediaItemUserAnnotationDefinition")));
				}
				mediaItemUserAnnotationDefinition.ID = Convert.ToInt32(cmd.Parameters["@ID"].Value);
				cn.Close();
			}
			catch (SqlException sqlex)
			{
				if (cn != null)
					cn.Close();
				// Only this error number triggers the fallback, which reuses the same object and
				// UserID, so the ID is assigned there and no order value is stored; anything the
				// fallback throws goes straight to the caller.
				if (sqlex.Number == 8144)
				{
					InsertMediaItemUserAnnotationDefinition(mediaItemUserAnnotationDefinition, UserID);
				}
				else
				{
					throw sqlex;
				}
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// SqlClient binds stored-procedure parameters by name, so the different order of
		/// parameters here has no effect.
		/// </summary>
		internal static void DeleteMediaItemUserAnnotationDefinition(int ID, int UserID)
		{
			SqlConnection cn;
			SqlCommand cmd;
			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_DeleteMediaItemUserAnnotationDefinition");
				AddParameter(cmd, "UserID", UserID);
				AddParameter(cmd, "ErrorCode", ParameterDirection.Output);
				AddParameter(cmd, "ID", ID);
				cmd.ExecuteNonQuery();
				if(GetErrorCodeValue(cmd,0) != 0)
				{
					throw(new Exception(GetErrorMessage((int)cmd.Parameters["@ErrorCode"].Value, "p_DeleteMediaItemUserAnnotationDefinition")));
				}
				cn.Close();
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		internal static void UpdateMediaItemUserAnnotationDefinitionOrder(int ID, int order)
		{
			SqlConnection cn;
			SqlCommand cmd;
			cn = OpenConnection();
			cmd = StartCommand(cn, "p_UpdateMediaItemUserAnnotationDefinitionOrder");
			AddParameter(cmd, "ID", ID);
			AddParameter(cmd, "AnnotationOrder", order);
			cmd.ExecuteNonQuery();
			cn.Close();
		}

		/// <summary>
		/// Returns every user-group assignment row with no filter parameters.
		/// </summary>
		internal static SqlDataReader GetUserAssignments()
		{
			SqlDataReader rdr;
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_GetUserAssignments");
				rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection);
				return rdr;
			}
			catch(Exception ex)
			{
				throw ex;
			}
	
		}

		internal static SqlDataReader GetMediaItems(int? mediaItemID, int userID)
		{
			SqlDataReader rdr;
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_GetMediaItems");
				// DBNull is passed explicitly because a parameter whose Value is null is not sent
				// to the procedure at all.
				if(mediaItemID != null)
					cmd.Parameters.AddWithValue("@ParentMediaItemID", mediaItemID);
				else
					cmd.Parameters.AddWithValue("@ParentMediaItemID", DBNull.Value);
				cmd.Parameters.AddWithValue("@UserGroupID", userID);

				rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection);
				return rdr;
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Reads one media item for a user through p_getMediaItem; the caller closes the returned
		/// reader.
		/// </summary>
		internal static SqlDataReader LoadMediaItem(int mediaItemID, int userID)
		{
			SqlDataReader rdr;
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_getMediaItem");
				AddParameter(cmd, "MediaItemID", mediaItemID);
				AddParameter(cmd, "UserGroupID", userID);

				rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection);
				return rdr;
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// MediaItemID is a long here, so the BigInt AddParameter overload is chosen instead of the
		/// Int overload used by the other calls.
		/// </summary>
		internal static SqlDataReader GetPermissions(long MediaItemID)
		{
			SqlDataReader rdr;
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_GetPermissions");
				AddParameter(cmd, "MediaItemID", MediaItemID);

				rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection);
				return rdr;
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		internal static void InsertPermission(Permission permission, int MediaItemID)
		{
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_SavePermission");
				if(permission.ID != 0)
					AddParameter(cmd, "PermissionID", permission.ID, ParameterDirection.InputOutput);
				else
					AddParameter(cmd, "PermissionID", (int?)null, ParameterDirection.InputOutput);
				AddParameter(cmd, "MediaItemID", MediaItemID);
				AddParameter(cmd, "UserID", permission.User.ID);

				// Each rights value is cast to int, which selects the Int overload of
				// AddParameter.
				AddParameter(cmd, "Read", (int)permission.ReadRightsID);
				AddParameter(cmd, "Edit", (int)permission.EditRightsID);
				AddParameter(cmd, "Create", (int)permission.CreateRightsID);
				AddParameter(cmd, "Delete", (int)permission.DeleteRightsID);
				AddParameter(cmd, "ModifyPermissions", (int)permission.ModifyPermissionsRightsID);
				AddParameter(cmd, "ErrorCode", ParameterDirection.Output);

				cmd.ExecuteNonQuery();
				if(GetErrorCodeValue(cmd,0) != 0)
				{
					throw new Exception(GetErrorMessage((int)cmd.Parameters["@ErrorCode"].Value, "p_SavePermission"));
				}
				permission.ID = Convert.ToInt32(cmd.Parameters["@PermissionID"].Value);
				cn.Close();
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		internal static void DeletePermission(int ID)
		{
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_DeletePermission");
				AddParameter(cmd, "PermissionID", ID);
				cmd.ExecuteNonQuery();
				cn.Close();
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Returns the play rates stored for one media item; the caller closes the reader.
		/// </summary>
		internal static SqlDataReader GetPlayRates(int MediaItemID)
		{
			SqlDataReader rdr;
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_GetPlayRates");
				AddParameter(cmd, "MediaItemID", MediaItemID);
				rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection);
				return rdr;
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}
		/// <summary>
		/// Inserts a play-rate range for a media item and hands the new row's ID back through id,
		/// which is assigned only after a zero error code.
		/// </summary>
		internal static void InsertPlayRate(int MediaItemID, decimal Rate, int MarkIn, int MarkOut, int Duration, out int id)
		{
			SqlConnection cn;
			SqlCommand cmd;
			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_InsertPlayRate");
				AddParameter(cmd, "MediaItemID", MediaItemID);
				cmd.Parameters.Add("@Rate", SqlDbType.Decimal).Value = Rate;
				AddParameter(cmd, "Markin", MarkIn);
				AddParameter(cmd, "Markout", MarkOut);
				AddParameter(cmd, "Duration", Duration);
				cmd.Parameters.Add("@PlayRateID", SqlDbType.Int).Direction = ParameterDirection.Output;
				AddParameter(cmd, "ErrorCode", ParameterDirection.Output);
				cmd.ExecuteNonQuery();
				if(GetErrorCodeValue(cmd,0) != 0)
				{
					throw new Exception(GetErrorMessage((int)cmd.Parameters["@ErrorCode"].Value, "p_InsertPlayRate"));
				}
				// The output is unboxed with a direct cast, so the procedure must set @PlayRateID
				// to an int.
				id = (int)cmd.Parameters["@PlayRateID"].Value;
				cn.Close();
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		internal static void DeletePlayRate(int PlayRateID)
		{
			SqlConnection cn;
			SqlCommand cmd;
			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_DeletePlayRate");
				AddParameter(cmd, "PlayRateID", PlayRateID);
				cmd.ExecuteNonQuery();
				cn.Close();
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Creates a media item through NewSP, whose 1200-second timeout is ten times the 120
		/// seconds StartCommand uses. Every optional argument passes through ToParam, so null
		/// values reach the procedure as DBNull.
		/// </summary>
		internal static void InsertMediaItem(out int? id, out float seqId, int userID, string name, string desc, 
			int typeID, int parentID, bool? inheritPermissions, string relPath, 
			int? markIn, int? markOut, int? videoSourceID, int? orientationID, double? frameRate,
			int? leagueID, int? gameKey, int? playId, int? nextItemID, bool isSystem)
		{
			SqlCommand cmd = NewSP("p_InsertMediaItem");
			cmd.Parameters.Add("@UserID", SqlDbType.Int).Value = userID;
			cmd.Parameters.Add("@Name", SqlDbType.VarChar, 100).Value = name;
			cmd.Parameters.Add("@Description", SqlDbType.VarChar, 255).Value = desc;
			cmd.Parameters.Add("@MediaTypeID", SqlDbType.Int).Value = typeID;
			cmd.Parameters.Add("@ParentID", SqlDbType.Int).Value = parentID;
			cmd.Parameters.Add("@InheritPermissions", SqlDbType.Bit).Value = ToParam(inheritPermissions);
			// ToParam also turns an empty relPath into DBNull, so "" and null are stored the same
			// way.
			cmd.Parameters.Add("@RelativePath", SqlDbType.VarChar, 255).Value = ToParam(relPath);
			cmd.Parameters.Add("@MarkIn", SqlDbType.Int).Value = ToParam(markIn);
			cmd.Parameters.Add("@MarkOut", SqlDbType.Int).Value = ToParam(markOut);
			cmd.Parameters.Add("@VideoSourceID", SqlDbType.Int).Value = ToParam(videoSourceID);
			cmd.Parameters.Add("@OrientationID", SqlDbType.Int).Value = ToParam(orientationID);
			cmd.Parameters.Add("@FrameRate", SqlDbType.Float).Value = ToParam(frameRate);
			cmd.Parameters.Add("@LeagueID", SqlDbType.Int).Value = ToParam(leagueID);
			cmd.Parameters.Add("@GameKey", SqlDbType.Int).Value = ToParam(gameKey);
			cmd.Parameters.Add("@PlayID", SqlDbType.Int).Value = ToParam(playId);
			cmd.Parameters.Add("@NextItemID", SqlDbType.Int).Value = ToParam(nextItemID);
			cmd.Parameters.Add("@IsSystem", SqlDbType.Bit).Value = isSystem;
			cmd.Parameters.Add("@NewID", SqlDbType.Int).Direction = ParameterDirection.Output;
			// @SequenceID is a SQL float, which SqlClient returns as a double; Convert.ToSingle
			// below narrows it to a float, so precision beyond single is lost.
			cmd.Parameters.Add("@SequenceID", SqlDbType.Float).Direction = ParameterDirection.Output;
			cmd.Parameters.Add("@ErrorCode", SqlDbType.Int).Direction = ParameterDirection.Output;

			cmd.ExecuteNonQuery();
			if (GetErrorCodeValue(cmd, 0) != 0)
			{
				// The code is also stored in Exception.Data under "ErrorCode", so callers can
				// branch on the number without parsing the message.
				var ex = new Exception(GetErrorMessage((int)cmd.Parameters["@ErrorCode"].Value, "p_InsertMediaItem"));
				ex.Data.Add("ErrorCode", (int)cmd.Parameters["@ErrorCode"].Value);
				throw (ex);
			}
			// id is declared int? but always receives a value on success, unboxed straight from
			// @NewID, which must therefore be an int.
			id = (int)cmd.Parameters["@NewID"].Value;
			seqId = Convert.ToSingle(cmd.Parameters["@SequenceID"].Value);
			cmd.Connection.Close();
		}

		/// <summary>
		/// Copies an item under ParentID, passing the annotation flag through; the new item's ID is
		/// not returned to the caller.
		/// </summary>
		internal static void CopyMediaItem(int sourceMediaItemID, int ParentID, int userID, bool bCopyAnnotations)
		{
			SqlCommand cmd = NewSP("p_CopyMediaItem");
			cmd.Parameters.Add("@sourceMediaItemID", SqlDbType.Int).Value = sourceMediaItemID;
			cmd.Parameters.Add("@ParentID", SqlDbType.Int).Value = ParentID;
			cmd.Parameters.Add("@userid", SqlDbType.Int).Value = userID;
			cmd.Parameters.Add("@copyAnnotations", SqlDbType.Bit).Value = bCopyAnnotations;
			AddParameter(cmd, "ErrorCode", ParameterDirection.Output);
			cmd.ExecuteNonQuery();
			if(GetErrorCodeValue(cmd,0) != 0)
			{
				throw(new Exception(GetErrorMessage((int)cmd.Parameters["@ErrorCode"].Value, "p_CopyMediaItem")));
			}
			cmd.Connection.Close();
		}

		internal static void MoveMediaItem(int SourceMediaItemID, int SourceParentItemID, int TargetParentItemID, int AdjacentItemID, bool MoveBefore, int userID)
		{
			SqlCommand cmd = NewSP("p_MoveMediaItem");
			cmd.Parameters.Add("@SourceMediaItemID", SqlDbType.Int).Value = SourceMediaItemID;
			cmd.Parameters.Add("@SourceParentItemID", SqlDbType.Int).Value = SourceParentItemID;
			cmd.Parameters.Add("@TargetParentItemID", SqlDbType.Int).Value = TargetParentItemID;
			cmd.Parameters.Add("@AdjacentItemID", SqlDbType.Int).Value = AdjacentItemID;
			cmd.Parameters.Add("@MoveBefore", SqlDbType.Bit).Value = MoveBefore;
			cmd.Parameters.Add("@userid", SqlDbType.Int).Value = userID;
			AddParameter(cmd, "ErrorCode", ParameterDirection.Output);
			cmd.ExecuteNonQuery();
			if(GetErrorCodeValue(cmd,0) != 0)
			{
				throw(new Exception(GetErrorMessage((int)cmd.Parameters["@ErrorCode"].Value, "p_MoveMediaItem")));
			}
			cmd.Connection.Close();
		}

		/// <summary>
		/// Updates all columns in one call: null optional values go in as DBNull, while name and
		/// desc are sent as given.
		/// </summary>
		internal static void UpdateMediaItem(int id, int userID, string name, string desc, bool? inheritPermissions, string relativePath,
			long? markIn, long? markOut, int? videoSourceID, int? orientationID, double? frameRate, int? LeagueID, int? gameKey, int? playId, DateTime? deletedDate, int? originalParentID)
		{
			SqlCommand cmd = NewSP("p_UpdateMediaItem");
			cmd.Parameters.Add("@MediaItemID", SqlDbType.Int).Value = id;
			cmd.Parameters.Add("@UserID", SqlDbType.Int).Value = userID;
			cmd.Parameters.Add("@Name", SqlDbType.VarChar, 100).Value = name;
			cmd.Parameters.Add("@Description", SqlDbType.VarChar, 255).Value = desc;
			cmd.Parameters.Add("@RelativePath", SqlDbType.VarChar, 255).Value = ToParam(relativePath);
			cmd.Parameters.Add("@InheritPermissions", SqlDbType.Bit).Value = ToParam(inheritPermissions);
			// markIn and markOut arrive as long but the parameters are SqlDbType.Int, so their
			// values must fit in Int32 when the command runs.
			cmd.Parameters.Add("@MarkIn", SqlDbType.Int).Value = ToParam(markIn);
			cmd.Parameters.Add("@MarkOut", SqlDbType.Int).Value = ToParam(markOut);
			cmd.Parameters.Add("@VideoSourceID", SqlDbType.Int).Value = ToParam(videoSourceID);
			cmd.Parameters.Add("@OrientationID", SqlDbType.Int).Value = ToParam(orientationID);
			cmd.Parameters.Add("@FrameRate", SqlDbType.Float).Value = ToParam(frameRate);
			cmd.Parameters.Add("@LeagueID", SqlDbType.Int).Value = ToParam(LeagueID);
			cmd.Parameters.Add("@GameKey", SqlDbType.Int).Value = ToParam(gameKey);
			cmd.Parameters.Add("@PlayID", SqlDbType.Int).Value = ToParam(playId);
			cmd.Parameters.Add("@DeletedDate", SqlDbType.DateTime).Value = ToParam(deletedDate);
			cmd.Parameters.Add("@OriginalParentID", SqlDbType.Int).Value = ToParam(originalParentID);
			cmd.Parameters.Add("@ErrorCode", SqlDbType.Int).Direction = ParameterDirection.Output;

			cmd.ExecuteNonQuery();
			if (GetErrorCodeValue(cmd, 0) != 0)
			{
				throw (new Exception(GetErrorMessage((int)cmd.Parameters["@ErrorCode"].Value, "p_UpdateMediaItem")));
			}
			cmd.Connection.Close();
		}

		/// <summary>
		/// Deletes one item and passes RecycleBinMediaItemID along; like InsertMediaItem, it puts a
		/// nonzero error code in Exception.Data.
		/// </summary>
		internal static void DeleteMediaItem(int MediaItemID, int userID, int RecycleBinMediaItemID)
		{
			SqlCommand cmd;
			SqlConnection cn;

			try
			{
				cn = OpenConnection();
				cmd = StartCommand(cn, "p_DeleteMediaItem");
				AddParameter(cmd, "MediaItemID", MediaItemID);
				cmd.Parameters.Add("@UserID", SqlDbType.Int).Value = userID;
                cmd.Parameters.Add("@RecycleBinMediaItemID", SqlDbType.Int).Value = RecycleBinMediaItemID;
				cmd.Parameters.Add("@ErrorCode", SqlDbType.Int).Direction = ParameterDirection.Output;
				cmd.ExecuteNonQuery();
				if (GetErrorCodeValue(cmd, 0) != 0)
				{
					var ex = new Exception(GetErrorMessage((int)cmd.Parameters["@ErrorCode"].Value, "p_DeleteMediaItem"));
					ex.Data.Add("ErrorCode", (int)cmd.Parameters["@ErrorCode"].Value);
					throw (ex);
				}
				cn.Close();
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

        /// <summary>
        /// Batch form of DeleteMediaItem: the IDs travel as one string through the Text overload,
        /// and their format is whatever p_DeleteMediaItems parses.
        /// </summary>
        internal static void DeleteMediaItems(string MediaItemIDs, int userID, int RecycleBinMediaItemID)
        {
            SqlCommand cmd;
            SqlConnection cn;

            try
            {
                cn = OpenConnection();
                cmd = StartCommand(cn, "p_DeleteMediaItems");
                AddParameter(cmd, "MediaItemIDs", MediaItemIDs);
                cmd.Parameters.Add("@UserID", SqlDbType.Int).Value = userID;
                cmd.Parameters.Add("@RecycleBinMediaItemID", SqlDbType.Int).Value = RecycleBinMediaItemID;
                cmd.Parameters.Add("@ErrorCode", SqlDbType.Int).Direction = ParameterDirection.Output;
                cmd.ExecuteNonQuery();
                if (GetErrorCodeValue(cmd, 0) != 0)
                {
                    var ex = new Exception(GetErrorMessage((int)cmd.Parameters["@ErrorCode"].Value, "p_DeleteMediaItems"));
                    ex.Data.Add("ErrorCode", (int)cmd.Parameters["@ErrorCode"].Value);
                    throw (ex);
                }
                cn.Close();
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

		/// <summary>
		/// Sends the source and target parents to p_RestoreMediaItem and, on a nonzero result,
		/// throws an exception that carries the code in Data.
		/// </summary>
		internal static void RestoreMediaItem(int SourceMediaItemID, int SourceParentItemID, int TargetParentItemID, int userID)
		{
			SqlCommand cmd = NewSP("p_RestoreMediaItem");
			cmd.Parameters.Add("@SourceMediaItemID", SqlDbType.Int).Value = SourceMediaItemID;
			cmd.Parameters.Add("@SourceParentItemID", SqlDbType.Int).Value = SourceParentItemID;
			cmd.Parameters.Add("@TargetParentItemID", SqlDbType.Int).Value = TargetParentItemID;
			cmd.Parameters.Add("@userid", SqlDbType.Int).Value = userID;
			AddParameter(cmd, "ErrorCode", ParameterDirection.Output);
			cmd.ExecuteNonQuery();
			if (GetErrorCodeValue(cmd, 0) != 0)
			{
				var ex = new Exception(GetErrorMessage((int)cmd.Parameters["@ErrorCode"].Value, "p_RestoreMediaItem"));
				ex.Data.Add("ErrorCode", (int)cmd.Parameters["@ErrorCode"].Value);
				throw (ex);
			}
			cmd.Connection.Close();
		}

		/// <summary>
		/// Passes both user IDs and the annotations flag; a nonzero code throws with the mapped
		/// message but without the code in Data.
		/// </summary>
		internal static void SendMediaItemToUser(int mediaItemID, int sourceUserID, int targetUserID, bool bSendAnnotations)
		{
			SqlCommand cmd = NewSP("p_SendMediaItemToUser");
			cmd.Parameters.Add("@MediaItemID", SqlDbType.Int).Value = mediaItemID;
			cmd.Parameters.Add("@SourceUserID", SqlDbType.Int).Value = sourceUserID;
			cmd.Parameters.Add("@TargetUserID", SqlDbType.Int).Value = targetUserID;
			cmd.Parameters.Add("@SendAnnotations", SqlDbType.Bit).Value = bSendAnnotations;
			cmd.Parameters.Add("@ErrorCode", SqlDbType.Int).Direction = ParameterDirection.Output;
			cmd.ExecuteNonQuery();
			if(GetErrorCodeValue(cmd,0) != 0)
			{
				throw new Exception(GetErrorMessage((int)cmd.Parameters["@ErrorCode"].Value, "p_SendMediaItemToUser"));
			}
			cmd.Connection.Close();
		}

		internal static void SortChildPlaylists(int mediaItemID)
		{
			SqlCommand cmd = NewSP("p_SortChildPlaylists");
			cmd.Parameters.Add("@ParentID", SqlDbType.Int).Value = mediaItemID;
			cmd.ExecuteNonQuery();
			cmd.Connection.Close();
		}

		/// <summary>
		/// Same shape as SortChildPlaylists, but calls p_ResequenceMediaItems.
		/// </summary>
		internal static void ResequencePlaylist(int mediaItemID)
		{
			SqlCommand cmd = NewSP("p_ResequenceMediaItems");
			cmd.Parameters.Add("@ParentID", SqlDbType.Int).Value = mediaItemID;
			cmd.ExecuteNonQuery();
			cmd.Connection.Close();
		}


		/// <summary>
		/// Has no try block; the reader runs on NewSP's connection with CloseConnection, so the
		/// caller must close the reader to release that connection.
		/// </summary>
		internal static SqlDataReader CopyInheritedPermissions(int MediaItemID)
		{
			SqlCommand cmd;
			cmd = NewSP("p_CopyInheritedPermissions");
			AddParameter(cmd, "MediaItemID", MediaItemID);
			return cmd.ExecuteReader(CommandBehavior.CloseConnection);
		}

        /// <summary>
        /// Returns every row from p_GetLeagues; closing the reader closes its connection.
        /// </summary>
        internal static SqlDataReader GetLeagues()
        {
            SqlDataReader rdr;
            SqlCommand cmd;
            SqlConnection cn;

            try
            {
                cn = OpenConnection();
                cmd = StartCommand(cn, "p_GetLeagues");
                rdr = cmd.ExecuteReader(CommandBehavior.CloseConnection);
                return rdr;
            }
            catch (Exception ex)
            {
                throw ex;
            }

        }

		#region "Private functions"

		/// <summary>
		/// Opens a new connection on every call. A null connection string throws the message below,
		/// while errors from SqlConnection itself, such as a malformed string or an unreachable
		/// server, propagate from the constructor or Open.
		/// </summary>
		private static SqlConnection OpenConnection()
		{
			try
			{
				if(m_ConnectionString == null)
					throw new Exception("The connection string has not been set, please initialize the connection string.");
				SqlConnection cn = new SqlConnection(m_ConnectionString);
				cn.Open();
				return cn;
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Builds a stored-procedure command on a connection the caller has already opened; the
		/// caller adds parameters and executes it.
		/// </summary>
		private static SqlCommand StartCommand(SqlConnection cn, string ProcedureName)
		{
			SqlCommand cmd;
			try
			{
				cmd = new SqlCommand();
				cmd.Connection = cn;
				cmd.CommandText = ProcedureName;
				cmd.CommandType = CommandType.StoredProcedure;
				cmd.CommandTimeout = 120;   // Set the command timeout to two minutes

				return cmd;
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Opens the connection and builds the command in one step, but with a 1200-second timeout;
		/// the caller closes cmd.Connection when done.
		/// </summary>
		public static SqlCommand NewSP(string name)
		{
			return new SqlCommand(name, OpenConnection()) { CommandType = CommandType.StoredProcedure, CommandTimeout = 1200 };
		}

		/// <summary>
		/// Null and empty strings both map to DBNull; any other string is returned unchanged.
		/// </summary>
		public static object ToParam(string value)
		{
			if (string.IsNullOrEmpty(value)) { return DBNull.Value; }
			return value;
		}

		/// <summary>
		/// This overload and the long?, bool?, DateTime? and double? overloads below return DBNull
		/// when the value is empty and otherwise the boxed underlying value.
		/// </summary>
		public static object ToParam(int? value)
		{
			if (!value.HasValue) { return DBNull.Value; }
			return value;
		}

		public static object ToParam(long? value)
		{
			if (!value.HasValue) { return DBNull.Value; }
			return value;
		}

		public static object ToParam(bool? value)
		{
			if (!value.HasValue) { return DBNull.Value; }
			return value;
		}

		public static object ToParam(DateTime? value)
		{
			if (!value.HasValue) { return DBNull.Value; }
			return value;
		}

		public static object ToParam(double? value)
		{
			if (!value.HasValue) { return DBNull.Value; }
			return value;
		}

		/// <summary>
		/// Nullable Int overload with an explicit direction; null becomes DBNull, which is how
		/// callers send "no ID yet" to an InputOutput parameter.
		/// </summary>
		private static void AddParameter(SqlCommand cmd, string FieldName, int? Value, ParameterDirection Direction)
		{
			parm = new SqlParameter("@" + FieldName, SqlDbType.Int);
			if(Value == null)
				parm.Value = DBNull.Value;
			else
				parm.Value = Value;
			parm.Direction = Direction;
			cmd.Parameters.Add(parm);
		}

		private static void AddParameter(SqlCommand cmd, string FieldName, int Value)
		{
			parm = new SqlParameter("@" + FieldName, SqlDbType.Int);
			parm.Value = Value;
			cmd.Parameters.Add(parm);
		}

		/// <summary>
		/// Byte arrays map to VarBinary with no size given.
		/// </summary>
		private static void AddParameter(SqlCommand cmd, string FieldName, byte[] Value)
		{
			parm = new SqlParameter("@" + FieldName, SqlDbType.VarBinary);
			parm.Value = Value;
			cmd.Parameters.Add(parm);
		}

		/// <summary>
		/// Long values map to BigInt; GetPermissions is the only shown caller that selects this
		/// overload.
		/// </summary>
		private static void AddParameter(SqlCommand cmd, string FieldName, long Value)
		{
			parm = new SqlParameter("@" + FieldName, SqlDbType.BigInt);
			parm.Value = Value;
			cmd.Parameters.Add(parm);
		}

		/// <summary>
		/// Strings map to SqlDbType.Text rather than VarChar, for every string sent through this
		/// helper, including names, descriptions and the ID list in DeleteMediaItems.
		/// </summary>
		private static void AddParameter(SqlCommand cmd, string FieldName, string Value)
		{
			parm = new SqlParameter("@" + FieldName, SqlDbType.Text);
			parm.Value = Value;
			cmd.Parameters.Add(parm);
		}

		private static void AddParameter(SqlCommand cmd, string FieldName, bool Value)
		{
			parm = new SqlParameter("@" + FieldName, SqlDbType.Bit);
			parm.Value = Value;
			cmd.Parameters.Add(parm);
		}

		private static void AddParameter(SqlCommand cmd, string FieldName, ParameterDirection Direction)
		{
			parm = new SqlParameter("@" + FieldName, SqlDbType.Int);
			parm.Direction = Direction;
			cmd.Parameters.Add(parm);
		}
		#endregion
		
		/// <summary>
		/// Runs plain SQL text rather than a procedure, with the default Text command type and a
		/// 120-second timeout; the caller must close the reader to close the connection.
		/// </summary>
		public static SqlDataReader ExecuteReader(string sql)
		{
			var cmd = new SqlCommand(sql, OpenConnection()) { CommandTimeout = 120 };
			return cmd.ExecuteReader(CommandBehavior.CloseConnection);
		}

		#region "Misc support functions"

		/// <summary>
		/// Tests the named column in the reader's current row, so Read must already have positioned
		/// the reader on a row.
		/// </summary>
		internal static bool IsDBNull(SqlDataReader rdr, string collName)
		{
			return Convert.IsDBNull(rdr[collName]);
		}

		internal static int GetNullInt(SqlDataReader rdr, string collName)
		{
			return GetNullInt(rdr, collName, 0);
		}

		/// <summary>
		/// Returns defaultValue for DBNull; otherwise it unboxes with a cast, so the column must be
		/// a SQL int, because a smallint or bigint value throws InvalidCastException.
		/// </summary>
		internal static int GetNullInt(SqlDataReader rdr, string collName, int defaultValue)
		{
			var o = rdr[collName];
			return Convert.IsDBNull(o) ? defaultValue : (int)o;
		}

		/// <summary>
		/// Like GetNullInt, but returns null for DBNull instead of substituting a default.
		/// </summary>
		internal static int? GetNullInteger(SqlDataReader rdr, string collName)
		{
			var o = rdr[collName];
			return Convert.IsDBNull(o) ? null : (int?)o;
		}

		/// <summary>
		/// DBNull becomes an empty string, the same result as a stored empty value; any other type
		/// is converted with ToString.
		/// </summary>
		internal static string GetNullString(SqlDataReader rdr, string collName)
		{
			var o = rdr[collName];
			return Convert.IsDBNull(o) ? string.Empty : o.ToString();
		}

		/// <summary>
		/// DBNull reads as false; a non-null value must be a bit column for the unboxing cast to
		/// succeed.
		/// </summary>
		internal static bool GetNullBool(SqlDataReader rdr, string collName)
		{
			var o = rdr[collName];
			return Convert.IsDBNull(o) ? false : (bool)o;
		}

		/// <summary>
		/// DBNull becomes null; a non-null value must be a SQL date or time type for the unboxing
		/// cast to succeed.
		/// </summary>
		internal static DateTime? GetNullDate(SqlDataReader rdr, string collName)
		{
			var o = rdr[collName];
			return Convert.IsDBNull(o) ? null : (DateTime?)o;
		}

		/// <summary>
		/// Builds the text for a nonzero procedure code from the ErrorCodes cache; when an entry
		/// exists, its own Source is used and the Source argument is ignored.
		/// </summary>
		internal static string GetErrorMessage(int ErrorCode, string Source)
		{
			string strMessage = "";
			
			try
			{
				// Any failure here, such as ErrorCodes still null or a code missing from the
				// table, falls into the catch; for example, code 7 from p_SaveUser with no entry
				// yields "7 occurring in p_SaveUser does not have an associated error message".
				strMessage = "The following error has occurred in stored procedure " + ((ErrorCode)JalnoTra.Data.ErrorCodes[ErrorCode]).Source + ": " + ((ErrorCode)JalnoTra.Data.ErrorCodes[ErrorCode]).ErrorDescription;
			}
			catch
			{
				strMessage = ErrorCode.ToString() + " occurring in " + Source + " does not have an associated error message";
			}
			return strMessage;
		}

		private static int GetErrorCodeValue(SqlCommand cmd, int defaultValue)
		{
			var o = cmd.Parameters["@ErrorCode"].Value;
			return (o == null || Convert.IsDBNull(o)) ? defaultValue : Convert.ToInt32(o);
		}
		#endregion
	}
}
