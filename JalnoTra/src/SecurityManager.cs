using System;
using System.Runtime.InteropServices;

namespace JalnoTra 
{
	/// <summary>
	/// This is the master security manager class.
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[ComVisible(true)]
	[Guid("0C123904-DE92-4a5b-8159-1A3BBEBC7DB4")]
	public class SecurityManager
	{
		#region Private Member Variables
		/// <summary>
		/// This holds the result of the latest GetUsersInGroup call and is replaced on every call.
		/// </summary>
		private UserGroups m_UserGroups;
		private UserAssignments m_UserAssignments;
		private UserGroups m_Users;
		#endregion

		#region Public Methods
		/// <summary>
		/// Loads the current user from the database.
		/// </summary>
		/// <param name="UserID">The identifier of the current user.</param>
		/// <returns>A UserGroup object.</returns>
		public UserGroup LoadCurrentUser(int UserID)
		{
			try
			{
				// The current user is held statically by MPLUser, so it is shared by every
				// SecurityManager.
				MPLUser.LoadCurrentUser(UserID);
				return MPLUser.CurrentUser;
			}
			catch(Exception e)
			{
				// Rethrowing with "throw e" resets the stack trace to this point.
				throw e;
			}

		}
		#endregion

		#region Public Properties

		/// <summary>
		/// Sets the database connection string.
		/// </summary>
		public string ConnectionString
		{
			set
			{
                // The connection string must be set before the error codes are loaded, because
                // loading uses the database.
                Data.ConnectionString = value;
				Data.LoadErrorCodes();
			}
		}

		/// <summary>
		/// Gets a UserAssignments object.
		/// </summary>
		public UserAssignments UserAssignments
		{
			get
			{
				// The object is created lazily on first access and then reused.
				if(m_UserAssignments == null)
				{
					m_UserAssignments = new UserAssignments();
				}
				return m_UserAssignments;
			}
		}

		/// <summary>
		/// Gets a UserGroups collection.
		/// </summary>
		public UserGroups Users
		{
			get
			{
				if(m_Users == null)
				{
					m_Users = new UserGroups();
				}
				return m_Users;
			}
		}

		/// <summary>
		/// Returns the currently logged on user.
		/// </summary>
		public UserGroup CurrentUser
		{
			get
			{
				return MPLUser.CurrentUser;
			}
		}

		/// <summary>
		/// Returns a UserGroups collection containing the users in a group.
		/// </summary>
		/// <param name="group">The UserGroup to be queried.</param>
		/// <returns>A UserGroups collection.</returns>
		/// <remarks>This routine will not recurse subgroups</remarks>
		public UserGroups GetUsersInGroup(UserGroup group)
		{
			// Each call builds a new collection and replaces the cached one; results from earlier
			// calls are not updated.
			this.m_UserGroups = new UserGroups(group, false);
			return this.m_UserGroups;
		}

		/// <summary>
		/// Returns a UserGroups collection containing the users in a group.
		/// </summary>
		/// <param name="group">The UserGroup to be queried.</param>
		/// <param name="IsRecursive">true to recurse subgroups, false for no recursion.</param>
		/// <returns>A UserGroups collection.</returns>
		public UserGroups GetUsersInGroup(UserGroup group, bool IsRecursive)
		{
			this.m_UserGroups = new UserGroups(group, IsRecursive);
			return this.m_UserGroups;
		}
		#endregion
	}
}
