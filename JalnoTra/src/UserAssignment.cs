/*
 * Holds one user-to-group assignment: an assignment ID plus two UserGroup objects, one for the
 * user and one for the group, exposed to COM with an AutoDual class interface.
 */
#region Using Directives

using System.Runtime.InteropServices;

#endregion

namespace JalnoTra
{
	/// <summary>
	/// Summary description for UserGroupLink.
	/// </summary>
	[ComVisible(true),
	GuidAttribute("94C02BC1-BAA0-4e57-8E45-A069E58712B8"),
	ClassInterfaceAttribute(ClassInterfaceType.AutoDual)]
	public class UserAssignment
	{
		#region Constructors
		public UserAssignment()
		{
		}
		/// <summary>
		/// Builds both UserGroup objects from flat column values: the seven user values go to the
		/// user and the seven group values go to the group, in the UserGroup constructor's order.
		/// </summary>
		public UserAssignment(int ID, int userID, int groupID, string userName, string userDescription, bool userIsGroup, bool userIsActive, bool userIsAdministrator, int userRootMediaItemID, string groupName, string groupDescription, bool groupIsGroup, bool groupIsActive, bool groupIsAdministrator, int groupRootMediaItemID)
		{
			m_ID = ID;
			m_User = new UserGroup(userID, userName, userDescription, userIsGroup, userIsActive, userIsAdministrator, userRootMediaItemID);
			m_Group = new UserGroup(groupID, groupName, groupDescription, groupIsGroup, groupIsActive, groupIsAdministrator, groupRootMediaItemID);
		}
		#endregion

		#region public properties

		public int ID 
		{
			get 
			{
				return m_ID;
			}
			// Only code in this assembly can change the ID.
			internal set
			{
				m_ID = value;
			}
		}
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
		public UserGroup Group 
		{
			get 
			{
				return m_Group;
			}
			set
			{
				m_Group = value;
			}
		}
		#endregion

		#region private fields
		private int m_ID;
		private UserGroup m_User;
		private UserGroup m_Group;
		#endregion
	}
}
