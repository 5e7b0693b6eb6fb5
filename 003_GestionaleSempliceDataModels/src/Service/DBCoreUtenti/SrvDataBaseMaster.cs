using GSModel.DBCoreUtenti.Database;
using Newtonsoft.Json;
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
        /// The path depends on the current working directory, not on the program's folder. The
        /// Settings folder must already exist, or the write throws.
        /// </summary>
        public void SalvaDatiConnessioneMaster(DTOBas_DataBase db)
        {
            File.WriteAllText(Path.Combine(Directory.GetCurrentDirectory(), "Settings", "db.set"), JsonConvert.SerializeObject(db, Formatting.Indented));
        }

        /// <summary>
        /// Throws if the file is missing. Returns null when the file holds only the JSON null.
        /// </summary>
        public DTOBas_DataBase LeggiDatiConnessioneMaster()
        {
            return  JsonConvert.DeserializeObject<DTOBas_DataBase>(File.ReadAllText(Path.Combine(Directory.GetCurrentDirectory(), "Settings", "db.set"), Encoding.UTF8));
        }
    }
}
