/*
 * Holds a set of UserGroup objects keyed by ID: either all users from Data.GetUsers, or those for
 * one group from Data.GetUsersInGroup or Data.GetUsersForGroup. Each set is built through
 * UserGroupFunctions.BuildUserHashtable. Load replaces the whole table and rebuilds the shared
 * enumerator de. The class is its own enumerator, and FindById falls back to Refresh when an ID is
 * missing.
 */
#region Using Directives

using System;
using System.Data.SqlClient;
using System.Runtime.InteropServices;
using System.Collections;
#endregion

namespace JalnoTra
{
	/// <summary>
	/// Summary description for UserCollection.
	/// </summary>
	[ComVisible(true),
	GuidAttribute("AC252403-9D27-4370-A45C-63373B9734D2"),
	ClassInterfaceAttribute(ClassInterfaceType.AutoDual)]
	public class UserGroups :IEnumerable, IEnumerator
	{
		private Hashtable m_UserGroups = new Hashtable();
		#region constructors
		public UserGroups()
		{
			try 
			{
				Load(Data.GetUsers());
			}
			catch(Exception ex) 
			{
				throw(ex);
			}
		}
		/// <summary>
		/// Reloads from Data.GetUsers whatever this collection was first built from, which replaces
		/// the table and restarts enumeration.
		/// </summary>
		public void Refresh() {
			Load(Data.GetUsers());
		}


		public UserGroups(UserGroup group, bool IsRecursive)
		{
			try 
			{
				if (IsRecursive) 
				{
					Load(Data.GetUsersInGroup(group));
				}
				else 
				{
					Load(Data.GetUsersForGroup(group));
				}
			}
			catch(Exception ex) 
			{
				throw(ex);
			}

		}
		#endregion
		#region public methods and properties

		//Implement IEnumerable interface
		public IEnumerator GetEnumerator()
		{
			Reset();
			return this;
		}
		//Implement IEnumerator interface
		/// <returns>if the position is advanced, return true, else false.</returns>
		public bool MoveNext()
		{
			position ++;
			if (position < m_UserGroups.Count) 
			{
				de.MoveNext();
				return true;
			}
			else 
			{
				return false;
			}
		}

		public void Reset() 
		{
			// This also restarts de, so iterating again after a finished loop starts from the
			// first item.
			de = m_UserGroups.GetEnumerator();
			position = -1;
		}

		public object Current 
		{
			get 
			{
				return de.Value;
			}
		}


		public int Count 
		{
			get 
			{
				return m_UserGroups.Count;
			}
		}

		/// <summary>
		/// Saves through Data.SaveUser before adding, so an ID already in the table makes
		/// Hashtable.Add throw after the save has run.
		/// </summary>
		public void Add(UserGroup UserGroup) 
		{
			try 
			{
				Data.SaveUser(UserGroup, MPLUser.CurrentUser.ID);
				m_UserGroups.Add(UserGroup.ID, UserGroup);
				de = m_UserGroups.GetEnumerator();
				Reset();
			}
			catch(Exception ex) 
			{
				throw(ex);
			}
		}
		#endregion

		#region private method implementations
		private void Load(SqlDataReader oReader) 
		{
			m_UserGroups = UserGroupFunctions.BuildUserHashtable(oReader);
			de = m_UserGroups.GetEnumerator();
			position = -1;
		}
		private UserGroup GetUserGroupByIndex(int Index) 
		{
			IDictionaryEnumerator de = m_UserGroups.GetEnumerator();
			UserGroup UserGroup = null;
			try 
			{
				for(int i=0; i < m_UserGroups.Count; i++) 
				{
					de.MoveNext();
					if (i == Index) 
					{
						UserGroup = (UserGroup)de.Value; 
					}
				}
				if (UserGroup == null) 
				{
					throw new System.Exception(Index.ToString() + " is out of range.");
				}
				return UserGroup;
			}
			catch(Exception ex) 
			{
				throw(ex);
			}

		}

		/// <summary>
		/// A DBNull ID returns null instead of throwing; any other value must be a boxed int for
		/// the cast to succeed.
		/// </summary>
		public UserGroup FindById(object userID) 
		{
			if (Convert.IsDBNull(userID))
				return null;
			return FindById((int)userID);
		}

		/// <summary>
		/// A miss triggers one Refresh and a second lookup, so after a miss the table holds the
		/// full Data.GetUsers list, even when it was built for one group. If the ID is still
		/// absent, it throws.
		/// </summary>
		public UserGroup FindById(int UserID)
		{
			try 
			{
				UserGroup u = (UserGroup)m_UserGroups[UserID];
				if (u == null) 
				{
					Refresh();
					u = (UserGroup)m_UserGroups[UserID];
					if (u == null) 
					{
						throw new System.Exception("There is no user with the UserID = " + UserID.ToString());
					}
				} 
				return u;
			}
			catch(Exception ex) 
			{
				throw(ex);
			}

		}
		public UserGroup Item(int Index) 
		{
			return GetUserGroupByIndex(Index);
		}

		#endregion
		#region private members
		private System.Collections.IDictionaryEnumerator de;
	
		/// <summary>
		/// Starts at 0, but every Load sets it to -1.
		/// </summary>
		private int position;
		#endregion


	}
}
