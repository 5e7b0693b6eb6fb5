using GestionaleSempliceDataModels.PrivateModels;
using System.Collections.Generic;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoPortoTrasporto : RepoBase
    {
        /// <summary>
        /// Key is IdPorto; a blank item (Key 0) heads the list.
        /// </summary>
        public List<KeyValuePair> ListaRepoPortoTrasporto
        {
            get
            {
                return ConRigaVuota(_db.Bas_PortoTrasporto.OrderBy(p => p.DesPorto).Select(p => new KeyValuePair { Key = p.IdPorto, Value = p.DesPorto }).ToList());
            }
        }

        /// <summary>
        /// The item flagged as default, or null when none is.
        /// </summary>
        public KeyValuePair Predefinito
        {
            get
            {
                return _db.Bas_PortoTrasporto.Where(p => p.FlgPredefinito == 1).Select(p => new KeyValuePair { Key = p.IdPorto, Value = p.DesPorto }).FirstOrDefault();
            }
        }
    }
}
