/*
 * Exposes the shared BaseManager operations for database records, linking their DTO, entity and
 * service types, with no extra logic.
 */
using ServiceManager;
using GestionaleSempliceDataModels.DBCoreUtenti;
using GestionaleSempliceDataModels.Service.DBCoreUtenti;
using GSModel.DBCoreUtenti.Database;
using GSModel;

namespace GSBLL.DBCoreUtenti.DataBase
{
    public class BLLBas_DataBase : BaseManager<DTOBas_DataBase, Bas_DataBase, SrvBas_DataBase>
    {
    }
}
