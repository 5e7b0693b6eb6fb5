using GestionaleSempliceDataModels.PrivateModels;
using System.Collections.Generic;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoBasRegimi : RepoBase
    {
        /// <summary>
        /// Key is IdRegime; a blank item (Key 0) heads the list.
        /// </summary>
        public List<KeyValuePair> ListaRepoBasRegimi
        {
            get
            {
                return ConRigaVuota(_db.Bas_Regimi.OrderBy(p => p.EtichettaRegime).Select(p => new KeyValuePair { Key = p.IdRegime, Value = p.EtichettaRegime }).ToList());
            }
        }

        /// <summary>
        /// The item flagged as default, or null when none is.
        /// </summary>
        public KeyValuePair Predefinito
        {
            get
            {
                return _db.Bas_Regimi.Where(p => p.FlgPredefinito == 1).Select(p => new KeyValuePair { Key = p.IdRegime, Value = p.EtichettaRegime }).FirstOrDefault();
            }
        }
    }
}
