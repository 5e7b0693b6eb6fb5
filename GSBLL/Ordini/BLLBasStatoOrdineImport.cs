/*
 * Gives import order states the inherited BaseManager operations and adds nothing of its own.
 */
using ServiceManager;
using GestionaleSempliceDataModels;
using GSModel.Ordini;
using GestionaleSempliceDataModels.Service;

namespace GSBLL.Ordini
{
    public class BLLBasStatoOrdineImport : BaseManager<DTOBasStatoOrdineImport, Bas_StatoOrdineImport, SrvBasStatoOrdineImport>
    {
    }

}
