using GestionaleSempliceDataModels.PrivateModels;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    /// <summary>
    /// Town lists for the combos: Key is IDComune, Value the name, with a blank item first.
    /// </summary>
    public class RepoComuni : RepoBase
    {
        private List<KeyValuePair> Lista(IQueryable<Comune> comuni)
        {
            return ConRigaVuota(comuni.OrderBy(p => p.Nome).Select(p => new KeyValuePair { Key = p.IDComune, Value = p.Nome }).ToList());
        }

        public List<KeyValuePair> ListaComuni
        {
            get { return Lista(_db.Comune); }
        }

        public List<KeyValuePair> ListaComunibyCap(string cap)
        {
            return Lista(_db.Comune.Where(p => p.CAP == cap));
        }

        public List<KeyValuePair> ListaComunibyProv(string sigla)
        {
            return Lista(_db.Comune.Where(p => p.Provincia.Sigla == sigla));
        }

        /// <summary>
        /// The province comes with the town, so its Sigla can be read after the repository is gone.
        /// </summary>
        public Comune getComunebyID(int idComune)
        {
            return _db.Comune.Include(p => p.Provincia).Where(p => p.IDComune == idComune).FirstOrDefault();
        }
    }
}
