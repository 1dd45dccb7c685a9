/*
 * Holds one access entry for a media item: a user or group, five rights values and an inherited
 * flag, keyed by a database ID. The row constructor loads the user by its ID, while the other
 * constructor takes a UserGroup the caller already holds.
 */
using System;

namespace JalnoTra
{
	[System.Runtime.InteropServices.GuidAttribute("6FA3124C-F91E-4877-B319-AD951BBF6B66")]
	[System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
	[System.Runtime.InteropServices.ComVisibleAttribute(true)]
	public class Permission : System.MarshalByRefObject
	{
		int m_ID;
		/// <summary>
		/// Starts as an empty UserGroup so the row constructor can load into it; the second
		/// constructor replaces it with the caller's object.
		/// </summary>
		private UserGroup m_User = new UserGroup();
		private Enum.Rights   m_ReadRightsID ;
		private Enum.Rights   m_EditRightsID ;
		private Enum.Rights   m_CreateRightsID ;
		private Enum.Rights   m_DeleteRightsID ;
		private Enum.Rights   m_ModifyPermissionsRightsID ;
		private bool m_inheritedPermission;

		public Permission()
		{
		}
		/// <summary>
		/// Permissions.BuildPermissionsList calls this once per row it reads, and uses the same ID
		/// as the Hashtable key.
		/// </summary>
		public Permission(int id, int UserGroupID, Enum.Rights readRightsID,
			Enum.Rights editRightsID, Enum.Rights createRightsID,
			Enum.Rights deleteRightsID, Enum.Rights modifyPermissionsRightsID,
			bool inheritedPermission)
		{   
			m_ID = id;
			m_ReadRightsID   = readRightsID;
			m_EditRightsID   = editRightsID;
			m_CreateRightsID   = createRightsID;
			m_DeleteRightsID   = deleteRightsID;
			m_ModifyPermissionsRightsID   = modifyPermissionsRightsID;
			// This constructor loads the user from UserGroupID straight away, so building each
			// permission costs a load.
			m_User.Load(UserGroupID);
			m_inheritedPermission = inheritedPermission;
		}

		/// <summary>
		/// Used for new permissions that have no database ID yet. ID stays 0 until something sets
		/// it through the internal setter.
		/// </summary>
		public Permission(Enum.Rights readRightsID,
				Enum.Rights editRightsID, Enum.Rights createRightsID,
				Enum.Rights deleteRightsID, Enum.Rights modifyPermissionsRightsID, UserGroup User)
		{   
			m_ReadRightsID   = readRightsID;
			m_EditRightsID   = editRightsID;
			m_CreateRightsID   = createRightsID;
			m_DeleteRightsID   = deleteRightsID;
			m_ModifyPermissionsRightsID   = modifyPermissionsRightsID;
			// Inherited stays false here.
			m_User = User;
		}

		public int ID
		{
			get
			{
				return m_ID;
			}
			// Permissions.Add reads ID after Data.InsertPermission to look for duplicates and to
			// key the Hashtable, so entries still at 0 match one another there.
			internal set
			{
				m_ID = value;
			}
		}
		/// <summary>
		/// doesUserHavePermission matches this by Name and, when IsGroup is set, also by the
		/// group's members.
		/// </summary>
		public UserGroup User
		{
			get
			{
				return m_User;
			}
			set
			{
				m_User = value;
			}
		}
		
		/// <summary>
		/// The rights setters change only this object; nothing here writes to the database.
		/// </summary>
		public Enum.Rights ReadRightsID
		{
			get
			{
				return m_ReadRightsID;
			}
			set
			{
				m_ReadRightsID = value;
			}
		}
 		public Enum.Rights EditRightsID
		{
			get
			{
				return m_EditRightsID;
			}
			set
			{
				m_EditRightsID = value;
			}
		}
		public Enum.Rights CreateRightsID
		{
			get
			{
				return m_CreateRightsID;
			}
			set
			{
				m_CreateRightsID = value;
			}
		}
		
		public Enum.Rights DeleteRightsID
		{
			get
			{
				return m_DeleteRightsID;
			}
			set
			{
				m_DeleteRightsID = value;
			}
		}
		public Enum.Rights ModifyPermissionsRightsID
		{
			get
			{
				return m_ModifyPermissionsRightsID;
			}
			set
			{
				m_ModifyPermissionsRightsID = value;
			}
		}

		/// <summary>
		/// Set from the row's inherited column; doesUserHavePermission does not read it.
		/// </summary>
		public bool Inherited
		{
			get
			{
				return m_inheritedPermission;
			}
			set
			{
				m_inheritedPermission = value;
			}
		}
	}
}
