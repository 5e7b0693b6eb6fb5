using GestionaleSempliceDataModels.PrivateModels;
using System.Collections.Generic;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoIva : RepoBase
    {
        /// <summary>
        /// Key is the rate itself (22.00 for 22%), which the line calculations read.
        /// </summary>
        public List<KeyValuePairDecimal> ListaIva
        {
            get
            {
                return _db.Iva.OrderBy(p => p.tasso).Select(p => new KeyValuePairDecimal { Key = p.tasso, Value = p.nome }).ToList();
            }
        }

        /// <summary>
        /// Key is idIva; the blank item (Key 0) means no rate.
        /// </summary>
        public List<KeyValuePair> ListaIvaID
        {
            get
            {
                return ConRigaVuota(_db.Iva.OrderBy(p => p.tasso).Select(p => new KeyValuePair { Key = p.idIva, Value = p.nome }).ToList());
            }
        }

        public Iva getIvaById(int idIva)
        {
            return _db.Iva.Where(p => p.idIva == idIva).FirstOrDefault();
        }
    }
}
