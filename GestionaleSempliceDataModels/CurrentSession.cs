using System;
using GestionaleSempliceDataModels.Service.DBCoreUtenti;
using GSModel.Utenti;


namespace GestionaleSempliceDataModels
{
    /// <summary>
    /// Process-wide static state shared by every caller and not synchronised.
    /// </summary>
    public static class CurrentSession
    {

        public static String CurrentDBName { get; set; }
        /// <summary>
        /// AppSettings "slave" equal to "0" selects integrated security; any other value, including
        /// a missing key, selects SQL credentials.
        /// </summary>
        private static String Authority
        {
            get
            {
                if (System.Configuration.ConfigurationManager.AppSettings["slave"] == "0")
                    return "Trusted_Connection=True;Connect Timeout=150;";
                else
                    return "uid=DB_USER_PLACEHOLDER;pwd=DB_PASSWORD_PLACEHOLDER;Connect Timeout=150;";
            }
        }

        /// <summary>
        /// Built on each read, so a server saved later in Settings/db.set and the CurrentDBName
        /// set at that moment are the ones used.
        /// </summary>
        public static String DbConnection
        {
            get
            {
                SrvDataBaseMaster srvMaster = new SrvDataBaseMaster();
                // The string is the authentication part, then the database name, then Server=
                // followed by the value returned by the master service.
                return Authority + "DataBase=" + CurrentDBName + ";Server=" + srvMaster.LeggiDatiConnessioneMaster().DbConnection;
            }
           
        }



        /// <summary>
        /// Built the same way on each read, fixed to the GSPCoreUtenti database.
        /// </summary>
        public static String DbCoreConnection
        {
            get
            {
                SrvDataBaseMaster srvMaster = new SrvDataBaseMaster();
                return Authority + "DataBase=GSPCoreUtenti;Server=" + srvMaster.LeggiDatiConnessioneMaster().DbConnection;
            }

        }

        /// <summary>
        /// Built the same way on each read, fixed to the master database.
        /// </summary>
        public static String DbMasterConnection
        {
            get
            {
                SrvDataBaseMaster srvMaster = new SrvDataBaseMaster();
                return Authority + "DataBase=master;Server=" + srvMaster.LeggiDatiConnessioneMaster().DbConnection;
            }

        }

        /// <summary>
        /// The signed-in user, held statically for the whole process.
        /// </summary>
        public static DTOUtente Utente { get; set; } 



    }
}
