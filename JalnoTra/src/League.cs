using System;
using System.Runtime.InteropServices;

namespace JalnoTra {
    /// <summary>
    /// Summary description for League.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual), Guid("41E1D4EA-9E58-419b-A672-697E2B1E07DB"), ComVisible(true)]
    public class League : MarshalByRefObject {
        private int m_LeagueID;

        public int LeagueID {
            get { return m_LeagueID; }
            // Only code in this assembly can change the ID or name; outside callers can only read
            // them.
            internal set { m_LeagueID = value; }
        }

        private string m_LeagueName;

        public string LeagueName {
            get { return m_LeagueName; }
            internal set { m_LeagueName = value; }
        }

        public League(int leagueID, string leagueName) {
            m_LeagueID = leagueID;
            m_LeagueName = leagueName;
        }
    }
}
