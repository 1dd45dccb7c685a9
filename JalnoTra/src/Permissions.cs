/*
 * Holds the permission entries of one media item in a Hashtable keyed by PermissionID, loaded
 * through Data.GetPermissions when the object is built with an item ID. The object is its own
 * enumerator: GetEnumerator resets the shared dictionary cursor and position and returns this, and
 * Item, Add, Remove and the private lookups also replace that cursor, restarting any enumeration
 * in progress. Add and Remove first check that the current user holds the ModifyPermissions right
 * on the item, then write to the database, then update the table.
 */
using System;
using System.Collections;
using System.Data.SqlClient;

namespace JalnoTra
{
	[System.Runtime.InteropServices.GuidAttribute("6B3E930D-6173-4863-B8A4-A7771D2625C7")]
	[System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
	[System.Runtime.InteropServices.ComVisibleAttribute(true)]
	public class Permissions : System.MarshalByRefObject, System.Collections.IEnumerator, System.Collections.IEnumerable
	{
		private Hashtable m_Permissions = new Hashtable();
		/// <summary>
		/// Counts the MoveNext calls so that enumeration stops at Count independently of the
		/// dictionary cursor.
		/// </summary>
		private int position = -1;
		private int m_MediaItemID;

		public Permissions()
		{
		}
		public Permissions(int MediaItemID)
		{
			try
			{
				m_MediaItemID = MediaItemID;
				Load();
			}
			catch(Exception f)
			{
				throw f;
			}
		}
		public int Count
		{
			get
			{
				return m_Permissions.Count;
			}
		}

		/// <summary>
		/// Shared cursor used by enumeration and by index and ID lookups. Nested or concurrent
		/// loops share it.
		/// </summary>
		private System.Collections.IDictionaryEnumerator de;
		public System.Collections.IEnumerator GetEnumerator()
		{
			de = m_Permissions.GetEnumerator();
			position = -1;
			return this;
		}
		
		public bool MoveNext()
		{   
			position++;
			if(position < m_Permissions.Count)
			{
				de.MoveNext();
				return true;
			}
			return false;
		}
 
		public void Reset()
		{
			position = -1; 
			de.Reset();
		}
		
		public object Current
		{
			get
			{   
				return de.Value;
			}
		}
		/// <summary>
		/// Index order follows the Hashtable's internal order, not the row order. An index below
		/// zero or at or past Count throws "&lt;index&gt; is out of range."
		/// </summary>
		public Permission Item(int Index)
		{
			try
			{ 
				return GetPermissionByIndex(Index);
			}
			catch (Exception e)
			{
				throw e;
			}
		}
		public Hashtable permissions
		{
			get
			{
				return m_Permissions;
			}
		}
		/// <summary>
		/// Reads the item row with -1 as the user ID. A missing row returns false, and the reader
		/// is closed in the finally block on every path.
		/// </summary>
		private bool canCurrentUserModifyPermissions()
		{
			SqlDataReader rdr = Data.LoadMediaItem(m_MediaItemID, -1);
			try
			{
				if (rdr.Read())
				{
					MediaPlayList item = new MediaPlayList();
					item.Load(rdr);
					return item.doesUserHavePermission(MediaPlayListManager.ThisUser, Enum.RightTypes.ModifyPermissions);
				}
				return false;
			}
			finally
			{
				rdr.Close();
			}
		}

		public void Add(Permission Permission)
		{
			try
			{
				if (!canCurrentUserModifyPermissions())
					throw new Exception("User does not have rights to modify permissions on this playlist.");
				
				// The database insert comes first. The entry is then added to the table only if no
				// entry with the same ID is held, which avoids the Hashtable's duplicate-key
				// exception.
				Data.InsertPermission(Permission,m_MediaItemID);
				if (GetPermissionByID(Permission.ID) == null)
				{	
					m_Permissions.Add(Permission.ID, Permission);
					de = m_Permissions.GetEnumerator();
				}
			}
			catch (Exception f)
			{
				throw f;
			}
		}
		public void Load()
		{
			if(m_Permissions.Count > 0)
			{
				m_Permissions.Clear();
			}
            BuildPermissionsList(Data.GetPermissions(m_MediaItemID));
		}
		public void Remove(Permission Permission)
		{
			try
			{   
				
				if (!canCurrentUserModifyPermissions())
					throw new Exception("User does not have rights to modify permissions on this playlist.");
				
				// Hashtable.Remove does nothing when the key is absent, so the database delete
				// alone decides the effect.
				Data.DeletePermission(Permission.ID);
				m_Permissions.Remove(Permission.ID);
				de = m_Permissions.GetEnumerator();
				position = -1; 
                
			}
			catch (Exception e)
			{
				throw e;
			}
		}

		/// <summary>
		/// Replaces all current entries with the rows returned by Data.CopyInheritedPermissions for
		/// the given item.
		/// </summary>
		public void CopyParentPermissions(int MediaItemID)
		{
			m_Permissions.Clear();
            BuildPermissionsList(Data.CopyInheritedPermissions(MediaItemID));
		}
		/// <summary>
		/// Maps each row to a Permission keyed by its PermissionID, so duplicate IDs in the rows
		/// would throw. The reader is closed and the cursor reset afterwards.
		/// </summary>
		private void BuildPermissionsList(SqlDataReader oReader)
		{
			while (oReader.Read())
			{
				m_Permissions.Add((int)oReader["PermissionID"],new Permission((int)oReader["PermissionID"], (int)oReader["UserGroupID"], (Enum.Rights)oReader["ReadRightsID"],
					 (Enum.Rights)oReader["EditRightsID"], (Enum.Rights)oReader["CreateRightsID"], (Enum.Rights)oReader["DeleteRightsID"], (Enum.Rights)oReader["ModifyPermissionsRightsID"], Convert.ToBoolean(oReader["inherited"])));
			}
			oReader.Close();
			de = m_Permissions.GetEnumerator();
			position = -1; 
		}
		private Permission GetPermissionByIndex(int Index)
		{
			Permission oPermission = null;

			de = m_Permissions.GetEnumerator();
			
			for(int i = 0; i < m_Permissions.Count; i++)
			{
				de.MoveNext();

				if (i == Index)
				{
					oPermission = (Permission) de.Value;
					break;
				}
			}   
			if(oPermission == null) 
			{
				throw new Exception(Index.ToString() + " is out of range.");
			}
          position = -1; 
          de.Reset();

          return oPermission;
		}
		private Permission GetPermissionByID(int ID)
		{   
			Permission oPermissionClone = null;
			Permission oPermission = null;

			//Tell the Hashtable to get ready for enumeration 
			de = m_Permissions.GetEnumerator();
			
			//Search through the Hashtable and return the object requested.
			for(int i = 0; i < m_Permissions.Count; i++)
			{
				//Get next element in the collection. 
				de.MoveNext();
				oPermissionClone = (Permission) de.Value;
			   
				if(oPermissionClone.ID == ID)
				{
					oPermission = oPermissionClone;
					break; 
				}
			}               
			position = -1; 
			de.Reset();
			
			return oPermission;
		}
	}
}
