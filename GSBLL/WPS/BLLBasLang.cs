/*
 * Lists languages as key and description pairs for a dropdown.
 */
using ServiceManager;
using System.Collections.Generic;
using System.Linq;
using GSModel;
using GestionaleSempliceDataModels;
using GSModel.WPS;
using GestionaleSempliceDataModels.Service;

namespace GSBLL.WPS
{
    public class BLLBasLang : BaseManager<DTOBasLang, Bas_Lang, SrvBasLang>
    {
        public List<KeyPairValues<short>> getListaPerDropDown()
        {
            List<KeyPairValues<short>> lst = _service.GetAll().AsEnumerable().Select(s => new KeyPairValues<short>() { Key = s.Id_lang, Value = s.Des_Lang }).ToList();
            // A blank entry with key 0 goes to the top. The other entries are not sorted and keep
            // the order the service returns.
            lst.Insert(0, new KeyPairValues<short>() { Key = 0, Value = "" });
            return lst;
        }
    }
}
