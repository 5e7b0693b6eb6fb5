using GestionaleSempliceDataModels.PrivateModels;
using System.Collections.Generic;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoNazioni : RepoBase
    {
        /// <summary>
        /// Key is IdNazione, Value the name; a blank item (Key 0) heads the list.
        /// </summary>
        public List<KeyValuePair> ListaNazioni
        {
            get
            {
                return ConRigaVuota(_db.Bas_Nazioni.OrderBy(p => p.DesNazione).Select(p => new KeyValuePair { Key = p.IdNazione, Value = p.DesNazione }).ToList());
            }
        }
    }
}
