using GSModel.DBCoreUtenti.Database;
using Newtonsoft.Json;
using System;
using System.IO;
using System.Text;

namespace GestionaleSempliceDataModels.Service.DBCoreUtenti
{
    /// <summary>
    /// Saves and reads the master database connection settings in the Settings/db.set JSON file.
    /// </summary>
    public class SrvDataBaseMaster
    {

        /// <summary>
        /// The file sits in the program's folder (Settings/db.set). The Settings folder must
        /// already exist, or the write throws.
        /// </summary>
        public void SalvaDatiConnessioneMaster(DTOBas_DataBase db)
        {
            File.WriteAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Settings", "db.set"), JsonConvert.SerializeObject(db, Formatting.Indented));
        }

        /// <summary>
        /// Throws if the file is missing. Returns null when the file holds only the JSON null.
        /// </summary>
        public DTOBas_DataBase LeggiDatiConnessioneMaster()
        {
            return  JsonConvert.DeserializeObject<DTOBas_DataBase>(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Settings", "db.set"), Encoding.UTF8));
        }
    }
}
