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
        /// The cursor starts at -1, and the enumerator is created again when the cursor reaches 0.
        /// </summary>
        private int position = -1;

        public Leagues() {
        }
        public IEnumerator GetEnumerator() {
            Reset();
            return this;
        }

        public bool MoveNext() {
            position++;
            if (position < Cache.Count) {
                if (position == 0) de = Cache.GetEnumerator();
                de.MoveNext();
                return true;
            }
            else { return false; }
        }

        /// <summary>
        /// The enumerator is created again on the next MoveNext, so a second loop starts at the beginning.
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
        /// The table is set only after it is filled, so if the read fails Load is tried again later.
        /// </summary>
        private void Load()
        {

            if (m_Leagues == null)
            {
                Hashtable leagues = new Hashtable();

                SqlDataReader rdr = Data.GetLeagues();
                while(rdr.Read())
                {
                    leagues.Add((int)rdr["LeagueID"], new League((int)rdr["LeagueID"], (string)rdr["LeagueName"] ));
                }
                rdr.Close();
                m_Leagues = leagues;
            }

        }
	}

}
