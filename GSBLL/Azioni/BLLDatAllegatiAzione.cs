/*
 * Exposes the shared BaseManager operations for action attachments, linking their DTO, entity and
 * service types.
 */
using GSModel;
using GSModel.Azioni;
using GestionaleSempliceDataModels;
using ServiceManager;
using GestionaleSempliceDataModels.Service;
using AutoMapper;

namespace GSBLL.Azioni
{
    public class BLLDatAllegatiAzione : BaseManager<DTODatAllegatiAzione, Dat_AllegatiAzione, SrvDatAllegatiAzione>
    {
    }
}
