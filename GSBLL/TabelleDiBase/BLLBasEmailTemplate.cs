/*
 * Turns all email templates into key/value pairs of template id and code, for a selection list
 * with an empty first entry.
 */
using System.Collections.Generic;
using System.Linq;
using GSModel.EmailTemplate;
using GSModel;
using GestionaleSempliceDataModels;
using ServiceManager;
using GestionaleSempliceDataModels.Service;

namespace GSBLL.TabelleDiBase
{
    public class BLLBasEmailTemplate : BaseManager<DTOBasEmailTemplate, Bas_EmailTemplate, SrvBasEmailTemplate>
    {
        /// <summary>
        /// Metodo che restituisce la lista dei template email per la lista
        /// </summary>
        /// <returns></returns>
        public List<KeyPairValues<short>> getListaPerDropDown()
        {
            // AsEnumerable moves the projection into memory after GetAll.
            List<KeyPairValues<short>> l = _service.GetAll().AsEnumerable().Select(s => new KeyPairValues<short> { Key = s.Id_Template, Value = s.CodTemplate }).ToList();

            // Key 0 with an empty text goes first, so "no template" is the first choice.
            l.Insert(0, new KeyPairValues<short> { Key = 0, Value = "" });

            return l;
        }
    }
}
