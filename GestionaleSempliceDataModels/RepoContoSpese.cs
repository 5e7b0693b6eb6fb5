using GestionaleSempliceDataModels.PrivateModels;
using System.Collections.Generic;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoContoSpese : RepoBase
    {
        /// <summary>
        /// Key is IdContoSpese; a blank item (Key 0) heads the list.
        /// </summary>
        public List<KeyValuePair> ListaContoSpese
        {
            get
            {
                return ConRigaVuota(_db.Bas_ContoSpese.OrderBy(p => p.DesContoSpese).Select(p => new KeyValuePair { Key = p.IdContoSpese, Value = p.DesContoSpese }).ToList());
            }
        }
    }
}
