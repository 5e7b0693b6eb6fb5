using GestionaleSempliceDataModels.PrivateModels;
using System.Collections.Generic;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoAspettoBeni : RepoBase
    {
        /// <summary>
        /// Key is IdApsBeni; a blank item (Key 0) heads the list.
        /// </summary>
        public List<KeyValuePair> ListaRepoAspettoBeni
        {
            get
            {
                return ConRigaVuota(_db.Bas_AspettoBeni.OrderBy(p => p.DesAspBeni).Select(p => new KeyValuePair { Key = p.IdApsBeni, Value = p.DesAspBeni }).ToList());
            }
        }

        /// <summary>
        /// The item flagged as default, or null when none is.
        /// </summary>
        public KeyValuePair Predefinito
        {
            get
            {
                return _db.Bas_AspettoBeni.Where(p => p.FlgPredefinito == 1).Select(p => new KeyValuePair { Key = p.IdApsBeni, Value = p.DesAspBeni }).FirstOrDefault();
            }
        }
    }
}
