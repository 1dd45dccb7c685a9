namespace JalnoTra
{
    /// <summary>
    /// The logged in user is stored here and is avaialble through
    /// out the dll.
    /// </summary>
    internal static class MPLUser
    {
        /// <summary>
        /// Called once after user logs into the MMS front end.
        /// </summary>
        /// <param name="UserID"></param>
        internal static void LoadCurrentUser(int UserID)
        {
            m_CurrentUser.Load(UserID);
        }

        internal static UserGroup CurrentUser
        {
            get { return m_CurrentUser; }
        }


        internal static UserGroup m_CurrentUser = new UserGroup();
    }
}
