/*
 * Exposes the shared BaseManager operations for email accounts, linking their DTO, entity and
 * service types.
 */
using GSModel.TabelleDiBase;
using GestionaleSempliceDataModels;
using ServiceManager;
using GestionaleSempliceDataModels.Service.TabelleDiBase;

namespace GSBLL.TabelleDiBase
{
    public class BLLBasAccountEmail : BaseManager<DTOAccountEmail, Bas_AccountEmail, SrvBasAccountEmail>
    {
    }
}
