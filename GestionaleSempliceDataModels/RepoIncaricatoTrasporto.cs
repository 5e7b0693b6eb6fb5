using GestionaleSempliceDataModels.PrivateModels;
using System.Collections.Generic;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoIncaricatoTrasporto : RepoBase
    {
        /// <summary>
        /// Key is IdIncTras; a blank item (Key 0) heads the list.
        /// </summary>
        public List<KeyValuePair> ListaRepoIncaricatoTrasporto
        {
            get
            {
                return ConRigaVuota(_db.Bas_IncaricatoTrasporto.OrderBy(p => p.DesIncTras).Select(p => new KeyValuePair { Key = p.IdIncTras, Value = p.DesIncTras }).ToList());
            }
        }

        /// <summary>
        /// The item flagged as default, or null when none is.
        /// </summary>
        public KeyValuePair Predefinito
        {
            get
            {
                return _db.Bas_IncaricatoTrasporto.Where(p => p.FlgPredefinito == 1).Select(p => new KeyValuePair { Key = p.IdIncTras, Value = p.DesIncTras }).FirstOrDefault();
            }
        }
    }
}
