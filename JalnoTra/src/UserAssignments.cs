/*
 * Holds every user assignment from the database in a Hashtable keyed by assignment ID, loaded once
 * by the constructor. Add and Remove write to the database first, with Add also passing the
 * current user's ID, and only then change the table, so a failed database call leaves the table as
 * it was. The class is its own enumerator: GetEnumerator resets this object and returns it,
 * MoveNext advances the shared dictionary enumerator de while position stays below Count, and
 * Load, Add and Remove rebuild de after each change. GetGroups and GetUsers build UserGroups lists
 * for one group.
 */
#region Using Directives

using System;
using System.Data.SqlClient;
using System.Collections;
using System.Runtime.InteropServices;

#endregion

namespace JalnoTra
{
	/// <summary>
	/// Summary description for Users.
	/// </summary>
	[ComVisible(true),
	GuidAttribute("283F3105-009F-48c1-8E1A-E2EB3EC840BC"),
	ClassInterfaceAttribute(ClassInterfaceType.AutoDual)]
	public class UserAssignments :IEnumerable, IEnumerator
	{
		#region constructors
		/// <summary>
		/// An error in Load propagates out of the constructor, so the caller gets the exception and
		/// no object.
		/// </summary>
		public UserAssignments()
		{
			try
			{
				Load();
			}
			catch(Exception ex)
			{
				throw(ex);
			}
		}
		#endregion
		#region public methods and properties
		public System.Collections.Hashtable Assignments 
		{
			get 
			{
				return m_UserAssignments;
			}
			set
			{
				m_UserAssignments = value;
			}
		}

		//Implement IEnumerable interface
		public IEnumerator GetEnumerator()
		{
			// Returns this same object as its own enumerator, reset to the start, so nested loops
			// share one position.
			Reset();
			return this;
		}


		//Implement IEnumerator
		/// <summary>
		/// Implementing the IEnumerator interface method that increments the position.
		/// </summary>
		/// <returns>if the position is advanced, return true, else false.</returns>
		public bool MoveNext()
		{
			position ++;
			if (position < m_UserAssignments.Count) 
			{
				de.MoveNext();
				return true;
			}
			else 
			{
				return false;
			}
		}
		/// <summary>
		/// Set the position to -1, the first element in the collection.
		/// </summary>
		public void Reset() 
		{
			position = -1;
			de.Reset();
		}
		/// <summary>
		/// Gets the current object.
		/// </summary>
		public object Current 
		{
			get 
			{
				return de.Value;
			}
		}
		public UserAssignment Item(int Index) 
		{
			try 
			{
				return GetUserAssignmentByIndex(Index);
			}
			catch(Exception ex) 
			{
				throw(ex);
			}
		}

		public int Count 
		{
			get 
			{
				return m_UserAssignments.Count;
			}
		}
		public void Add(UserAssignment userAssignment) 
		{
			try 
			{
				Data.InsertUserAssignment(userAssignment, MPLUser.CurrentUser.ID);
				m_UserAssignments.Add(userAssignment.ID, userAssignment);
				de = m_UserAssignments.GetEnumerator();
			}
			catch(Exception ex) 
			{
				throw(ex);
			}
		}
		public void Remove(UserAssignment Assignment) 
		{
			try 
			{
				Data.DeleteUserAssignment(Assignment.ID);
				m_UserAssignments.Remove(Assignment.ID);
				de = m_UserAssignments.GetEnumerator();
				position = -1;
			}
			catch(Exception ex) 
			{
				throw(ex);
			}
		}
		/// <summary>
		/// Passes false, so the UserGroups constructor loads from Data.GetUsersForGroup.
		/// </summary>
		public UserGroups GetGroups(UserGroup Group)
		{
			try 
			{
				return new UserGroups(Group, false);
			}
			catch(Exception ex) 
			{
				throw(ex);
			}

		}
		/// <summary>
		/// Passes true, so the UserGroups constructor loads from Data.GetUsersInGroup.
		/// </summary>
		public UserGroups GetUsers(UserGroup Group)
		{
			try 
			{
				return new UserGroups(Group, true);
			}
			catch(Exception ex) 
			{
				throw(ex);
			}


		}
		#endregion
		#region private method implementations
		/// <summary>
		/// Each row gives one assignment keyed by its UserAssignmentID column. A DBNull in any cast
		/// column throws InvalidCastException, and a repeated ID makes Hashtable.Add throw.
		/// </summary>
		private void Load()
		{
			try 
			{
					SqlDataReader oReader = Data.GetUserAssignments();
					while(oReader.Read()) 
					{
						m_UserAssignments.Add(oReader["UserAssignmentID"], new UserAssignment((int)oReader["UserAssignmentID"],
							(int)oReader["userGroupID"],
							(int)oReader["groupID"],
							(string)oReader["userName"],
							(string)oReader["userDescription"],
							(bool)oReader["userIsGroup"],
							(bool)oReader["userIsActive"],
							(bool)oReader["userIsAdministrator"],
							(int)oReader["userRootMediaItemID"],
							(string)oReader["groupName"],
							(string)oReader["groupDescription"],
							(bool)oReader["groupIsGroup"],
							(bool)oReader["groupIsActive"],
							(bool)oReader["groupIsAdministrator"],
							(int)oReader["groupRootMediaItemID"]));
					}
					oReader.Close();
					de = m_UserAssignments.GetEnumerator();

			}
			catch(Exception ex) 
			{
				throw(ex);
			}
		}

		/// <summary>
		/// Counts through the table in Hashtable order and keeps the value at step Index. For an
		/// empty table, or an Index outside 0 to Count-1, it throws "&lt;Index&gt; is out of
		/// range."
		/// </summary>
		private UserAssignment GetUserAssignmentByIndex(int Index) 
		{
			IDictionaryEnumerator de = m_UserAssignments.GetEnumerator();
			UserAssignment userAssignment = null;
			try 
			{
				for(int i=0; i < m_UserAssignments.Count; i++) 
				{
					de.MoveNext();
					if (i == Index) 
					{
						userAssignment = (UserAssignment)de.Value; 
					}
				}
				if (userAssignment == null) 
				{
					throw new System.Exception(Index.ToString() + " is out of range.");
				}
				return userAssignment;
			}
			catch(Exception ex) 
			{
				throw(ex);
			}

		}
		#endregion
		#region private members
		private Hashtable m_UserAssignments = new Hashtable();

		/// <summary>
		/// -1 means before the first item; MoveNext moves it to 0 on its first call.
		/// </summary>
		private int position=-1;
		System.Collections.IDictionaryEnumerator de;


		#endregion

	}
}
