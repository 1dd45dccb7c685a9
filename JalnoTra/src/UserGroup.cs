/*
 * Describes one user or group: its ID, name, description, group, active and administrator flags,
 * and root media item. It is filled by a constructor from values, by reading a prefixed set of
 * reader columns, or by Load, which queries Data.GetUserInfo by ID or by name. Save hands the
 * whole object to Data.SaveUser together with the current user's ID. UserGroupFunctions turns a
 * reader of user rows into a Hashtable of UserGroup objects keyed by UserGroupID, which UserGroups
 * uses for every load.
 */
#region Using Directives

using System;
using System.Data.SqlClient;
using System.Runtime.InteropServices;

#endregion

namespace JalnoTra
{
	/// <summary>
	/// Summary description for User.
	/// </summary>
	[ComVisible(true),
	GuidAttribute("1F469950-C55C-4011-9654-F248B3AFAC33"),
	ClassInterfaceAttribute(ClassInterfaceType.AutoDual)]
	public class UserGroup : MarshalByRefObject
	{
		#region constructors
		public UserGroup() {
		}
		/// <summary>
		/// Reads columns named from baseName. With baseName "Owner" the ID comes from column Owner,
		/// and the rest come from OwnerName, OwnerDescription, OwnerIsGroup, OwnerIsActive,
		/// OwnerIsAdministrator and OwnerMediaItemID. When the ID read is 0 it stops, leaving the
		/// other fields at their defaults.
		/// </summary>
		internal UserGroup(System.Data.SqlClient.SqlDataReader rdr, string baseName) {
			m_ID = Data.GetNullInt(rdr, baseName);
			if (m_ID == 0)
				return;
			m_Name = Data.GetNullString(rdr, baseName + "Name");
			m_Description = Data.GetNullString(rdr, baseName + "Description");
			m_IsGroup = Data.GetNullBool(rdr, baseName + "IsGroup");
			m_IsActive = Data.GetNullBool(rdr, baseName + "IsActive");
			m_IsAdministrator = Data.GetNullBool(rdr, baseName + "IsAdministrator");
			m_RootMediaItemID = Data.GetNullInteger(rdr, baseName + "MediaItemID");
		}



		public UserGroup(int ID, string Name, string Description, bool IsGroup, bool IsActive, bool IsAdministrator, int rootMediaItemID)
		{
			m_ID = ID;
			m_Name = Name;
			m_Description = Description;
			m_IsGroup = IsGroup;
			m_IsActive = IsActive;
			m_IsAdministrator = IsAdministrator;
			m_RootMediaItemID = rootMediaItemID;
		}
		#endregion
		#region public members
		public int ID {
			get {
				return m_ID;
			}
			internal set {
				m_ID = value;
			}
		}
		public string Name {
			get {
				return m_Name;
			}
			set {
				m_Name = value;
			}
		}
		public string Description {
			get {
				return m_Description;
			}
			set {
				m_Description = value;
			}
		}

		public bool IsGroup 
		{
			get 
			{
				return m_IsGroup;
			}
			set 
			{
				m_IsGroup = value;
			}
		}

		public bool IsActive 
		{
			get 
			{
				return m_IsActive;
			}
			set 
			{
				m_IsActive = value;
			}
		}

		public bool IsAdministrator 
		{
			get 
			{
				return m_IsAdministrator;
			}
			set 
			{
				m_IsAdministrator = value;
			}
		}
		/// <summary>
		/// m_RootMediaItemID starts as null. Reading this property on an object made by the empty
		/// constructor, or by the reader constructor after it stopped at ID 0, throws
		/// InvalidOperationException.
		/// </summary>
		public int RootMediaItemID 
		{
			get 
			{
				return m_RootMediaItemID.Value;
			}
		}

		/// <summary>
		/// Passes the ID with an empty name, while Load(string) passes a null ID with the name, so
		/// both overloads go through Data.GetUserInfo and LoadUserInfo.
		/// </summary>
		public void Load(int ID) 
		{
			try 
			{
				LoadUserInfo(Data.GetUserInfo(ID, ""));
			}
			catch(Exception ex) 
			{
				throw(ex);
			}
		}
		public void Load(string Name) 
		{
			try 
			{
				LoadUserInfo(Data.GetUserInfo(null, Name));
			}
			catch(Exception ex) 
			{
				throw(ex);
			}
		}
		public void Save() 
		{
			try 
			{
				Data.SaveUser(this, MPLUser.CurrentUser.ID);
			}
			catch(Exception ex) 
			{
				throw(ex);
			}
		}
		#endregion
		#region private methods
		/// <summary>
		/// Copies each row over the fields, so with several rows the last one wins and with no rows
		/// the object keeps its previous values. A DBNull Description becomes an empty string.
		/// </summary>
		private void LoadUserInfo(SqlDataReader oReader) 
		{
			try 
			{
				while (oReader.Read()) 
				{
					m_ID = (int)oReader["UserGroupID"];
					m_Name = (string)oReader["Name"];
					m_Description = (oReader["Description"] == System.DBNull.Value ? "" : (string)oReader["Description"]);
					m_IsActive = (bool)oReader["IsActive"];
					m_IsAdministrator = (bool)oReader["IsAdministrator"];
					m_IsGroup = (bool)oReader["IsGroup"];
					m_RootMediaItemID = (int)oReader["RootMediaItemID"];
				}
				oReader.Close();
				oReader = null;
			}
			catch(Exception ex) 
			{
				throw(ex);
			}

		}
		#endregion
		#region private members
		private int m_ID;
		private string m_Name = null;
		private string m_Description = null;
		private bool m_IsGroup;
		private bool m_IsActive;
		private bool m_IsAdministrator;
		private int? m_RootMediaItemID = null;
		#endregion
	}

	
	internal class UserGroupFunctions 
	{
		#region public members
		/// <summary>
		/// Keys each UserGroup by its UserGroupID column, so a repeated ID throws
		/// ArgumentException. A DBNull Description becomes an empty string, and the reader is
		/// closed after the last row.
		/// </summary>
		public static System.Collections.Hashtable BuildUserHashtable(SqlDataReader oReader) 
		{
			System.Collections.Hashtable oHashtable = new System.Collections.Hashtable();
			while (oReader.Read()) 
			{
				oHashtable.Add(oReader["UserGroupID"], 
					new UserGroup(
						(int)oReader["UserGroupID"], 
						(string)oReader["Name"], 
						(oReader["Description"] == System.DBNull.Value ? "" : (string)oReader["Description"]), 
						(bool)oReader["IsGroup"], 
						(bool)oReader["IsActive"], 
						(bool)oReader["IsAdministrator"], 
						(int)oReader["RootMediaItemID"]
						));
			}
			oReader.Close();
			oReader = null;
			return oHashtable;
		}
		#endregion
	}
}
