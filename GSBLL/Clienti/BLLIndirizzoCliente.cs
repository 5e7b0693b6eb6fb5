/*
 * Exposes the shared BaseManager operations for customer addresses, linking their DTO, entity and
 * service types.
 */
using GSModel.Indirizzi;
using GestionaleSempliceDataModels;
using ServiceManager;
using GestionaleSempliceDataModels.Service;
using SupportUtility;

namespace GSBLL.Clienti
{
    public class BLLIndirizzoCliente : BaseManager<DTOIndirizzoCliente, IndirizzoCliente, SrvIndirizzoCliente>
    {
    }
}
