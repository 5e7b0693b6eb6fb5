using GestionaleSempliceDataModels.PrivateModels;
using System.Collections.Generic;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoCausaliTrasporto : RepoBase
    {
        /// <summary>
        /// Key is IdCauTras; a blank item (Key 0) heads the list.
        /// </summary>
        public List<KeyValuePair> ListaRepoCausaliTrasporto
        {
            get
            {
                return ConRigaVuota(_db.Bas_CausaliTrasporto.OrderBy(p => p.DesCauTras).Select(p => new KeyValuePair { Key = p.IdCauTras, Value = p.DesCauTras }).ToList());
            }
        }

        /// <summary>
        /// The item flagged as default, or null when none is.
        /// </summary>
        public KeyValuePair Predefinito
        {
            get
            {
                return _db.Bas_CausaliTrasporto.Where(p => p.FlgPredefinito == 1).Select(p => new KeyValuePair { Key = p.IdCauTras, Value = p.DesCauTras }).FirstOrDefault();
            }
        }
    }
}
