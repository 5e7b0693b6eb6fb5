/*
 * Turns all action types into key/value pairs of type id and description, for a selection list
 * with an empty first entry.
 */
using System.Collections.Generic;
using System.Linq;
using GSModel;
using GestionaleSempliceDataModels;
using GestionaleSempliceDataModels.Service;
using ServiceManager;
using SupportUtility;

namespace GSBLL.TabelleDiBase
{
    public class BLLBasTipoAzioni : BaseManager<DTOBasTipoAzioni, Bas_TipoAzioni, SrvBasTipoAzioni>
    {
        /// <summary>
        /// Metodo che restituisce la lista dei tipi di Azioni	
        /// </summary>
        /// <returns></returns>
        public List<KeyPairValues<byte>> getListaPerDropDown()
        {
            List<KeyPairValues<byte>> l = _service.GetAll().AsEnumerable().Select(s => new KeyPairValues<byte> { Key = s.IdTipoAzione, Value = s.DesTipoAzione }).ToList();

            // Key 0 with an empty text goes first, so "no type" is the first choice.
            l.Insert(0, new KeyPairValues<byte> { Key = (byte)0, Value = "" });

            return l;
        }
    }
}
