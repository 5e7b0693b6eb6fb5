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

        private static string _DbConnection = null;
        private static string _DbCoreConnection = null;
        private static string _DbMasterConnection = null;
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
        /// Built once on first read and cached. Setting CurrentDBName must happen before the first
        /// read, because later changes are never reflected.
        /// </summary>
        public static String DbConnection
        {
            get
            {
                if (_DbConnection == null)
                {
                    SrvDataBaseMaster srvMaster = new SrvDataBaseMaster();
                    // The string is the authentication part, then the database name, then Server=
                    // followed by the value returned by the master service.
                    _DbConnection = Authority + "DataBase=" + CurrentDBName + ";Server=" + srvMaster.LeggiDatiConnessioneMaster().DbConnection;
                }
                return _DbConnection;
            }
           
        }



        /// <summary>
        /// Same lazy caching, fixed to the GSPCoreUtenti database.
        /// </summary>
        public static String DbCoreConnection
        {
            get
            {
                if (_DbCoreConnection == null)
                {
                    SrvDataBaseMaster srvMaster = new SrvDataBaseMaster();
                    _DbCoreConnection = Authority + "DataBase=GSPCoreUtenti;Server=" + srvMaster.LeggiDatiConnessioneMaster().DbConnection;
                }
                return _DbCoreConnection;
            }

        }

        /// <summary>
        /// Same lazy caching, fixed to the master database.
        /// </summary>
        public static String DbMasterConnection
        {
            get
            {
                if (_DbMasterConnection == null)
                {
                    SrvDataBaseMaster srvMaster = new SrvDataBaseMaster();
                    _DbMasterConnection = Authority + "DataBase=master;Server=" + srvMaster.LeggiDatiConnessioneMaster().DbConnection;
                }
                return _DbMasterConnection;
            }

        }

        /// <summary>
        /// The signed-in user, held statically for the whole process.
        /// </summary>
        public static DTOUtente Utente { get; set; } 



    }
}
