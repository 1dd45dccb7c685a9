using System;
using System.Collections;
using System.Runtime.InteropServices;
using System.Runtime.Remoting;
using System.Data.SqlClient;



namespace JalnoTra{
	/// <summary>
	/// Summary description for Leagues.
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual), Guid("04E72F98-D459-4d90-92D4-5FD4480485FE"), ComVisible(true)]
	public class Leagues : MarshalByRefObject, IEnumerable, IEnumerator{
        /// <summary>
        /// It is filled on first use and never refreshed during the process.
        /// </summary>
        private static Hashtable m_Leagues;    
        private IDictionaryEnumerator de;
        /// <summary>
        /// The cursor starts at 0, not -1, and the enumerator is only created by Item, so looping
        /// before Reset and Item fails or skips the first league.
        /// </summary>
        private int position;

        public Leagues() {
        }
        public IEnumerator GetEnumerator() {
            return this;
        }

        public bool MoveNext() {
            position++;
            if (position < Cache.Count) {
                de.MoveNext();
                return true;
            }
            else { return false; }
        }

        /// <summary>
        /// This leaves the enumerator as it is, so a second loop after Reset starts past the end.
        /// </summary>
        public void Reset() {
            position = -1;
        }

        public object Current {
            get { return (de.Value); }
        }
        public int Count {
            get {
                return Cache.Count; 
            }
        }
        /// <summary>
        /// Index follows Hashtable order, and the shared enumerator is replaced here, so this
        /// disturbs any loop in progress.
        /// </summary>
        public League Item(int Index) {

            try
            {
                de = Cache.GetEnumerator();        
                League leagueFound = null;
                for (int x = 0; x < Cache.Count; x ++)
                {
                    de.MoveNext();
                    if (x == Index) leagueFound = (League)de.Value;                  
                }
                if (leagueFound == null) throw new Exception(Index.ToString() + " is out of range.");
                    return leagueFound;
            }
            catch(Exception exc)
            {
                throw exc;
            }
        }
        public League FindById(int id)
        {
            // A missing ID yields null from the Hashtable and is turned into an exception.
            League leagueFound = (League)Cache[id];
            if (leagueFound == null)
            {
                throw new Exception("There is no league with the id = " + id.ToString());
            }
            return leagueFound;
        }
        private Hashtable Cache
        {
            get
            {
                if (m_Leagues == null)
                {
                    Load();
                }
                return m_Leagues;
            }
        }
        /// <summary>
        /// The table is set before it is filled, so if the read fails later callers see a partial
        /// list and Load is never retried.
        /// </summary>
        private void Load()
        {

            if (m_Leagues == null)
            {
                m_Leagues = new Hashtable();

                SqlDataReader rdr = Data.GetLeagues();
                while(rdr.Read())
                {
                    m_Leagues.Add((int)rdr["LeagueID"], new League((int)rdr["LeagueID"], (string)rdr["LeagueName"] ));
                }
                rdr.Close();
            }

        }
	}

}
