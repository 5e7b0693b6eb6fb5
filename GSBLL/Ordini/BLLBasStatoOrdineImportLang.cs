/*
 * Handles language-specific rows for import order states. It builds sorted dropdown lists and
 * fetches a single row by its state id and language.
 */
using ServiceManager;
using System.Collections.Generic;
using System.Linq;
using AutoMapper;
using GestionaleSempliceDataModels;
using GSModel;
using GSModel.Ordini;
using GestionaleSempliceDataModels.Service;

namespace GSBLL.Ordini
{
    public class BLLBasStatoOrdineImportLang : BaseManager<DTOBasStatoOrdineImportLang, Bas_StatoOrdineImport_Lang, SrvBasStatoOrdineImportLang>
    {
        /// <summary>
        /// The filter runs in the query from _service.GetAll(). AsEnumerable moves the projection
        /// into memory. Keys are IdStOrdineImport, and the list is sorted by the description text.
        /// </summary>
        public List<KeyPairValues<short>> getListaPerDropDown(short idLang, byte FlgVisualizza)
        {
            // FlgVisualizza 1 keeps only the states marked to show on orders; 0 lists them all.
            return _service.GetAll().Where(f => f.Id_Lang == idLang && (FlgVisualizza == 0 || f.Bas_StatoOrdineImport.Flg_VissuOrdini))
                .AsEnumerable().Select(s => new KeyPairValues<short>() { Key = s.IdStOrdineImport, Value = s.DesStOrdineImport })
                .OrderBy(o => o.Value).ToList();
        }
        /// <summary>
        /// Looks up a row by the pair of id and idLang and converts it with the static Mapper, so
        /// AutoMapperInitialize.Initialize must run first.
        /// </summary>
        public DTOBasStatoOrdineImportLang Get(long id, short idLang)
        {
            return Mapper.Map<DTOBasStatoOrdineImportLang>(_service.Get(id,idLang));
        }
    }


}
