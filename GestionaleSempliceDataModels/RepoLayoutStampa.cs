using GestionaleSempliceDataModels.PrivateModels;
using System.Collections.Generic;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoLayoutStampa : RepoBase
    {
        /// <summary>
        /// Layouts of a document type; a layout with no invoice sub-type (IdTipoFattura null)
        /// serves every sub-type.
        /// </summary>
        private IQueryable<Bas_LayoutStampa> Filtro(int tipologia, int idSottoTipoFattura)
        {
            return _db.Bas_LayoutStampa.Where(p => p.IdTipoDoc == tipologia && (p.IdTipoFattura == null || p.IdTipoFattura == idSottoTipoFattura));
        }

        /// <summary>
        /// Key is IdLayout, Value the layout name; the blank item (Key 0) first means no layout.
        /// </summary>
        public List<KeyValuePair> ListaRepoLayoutStampaFilter(int tipologia, int idSottoTipoFattura)
        {
            return ConRigaVuota(Filtro(tipologia, idSottoTipoFattura).OrderBy(p => p.Nome).Select(p => new KeyValuePair { Key = p.IdLayout, Value = p.Nome }).ToList());
        }

        /// <summary>
        /// The default layout among those, or null when none is flagged.
        /// </summary>
        public KeyValuePair PredefinitoFilter(int tipologia, int idSottoTipoFattura)
        {
            return Filtro(tipologia, idSottoTipoFattura).Where(p => p.FlgPredefinito == 1).Select(p => new KeyValuePair { Key = p.IdLayout, Value = p.Nome }).FirstOrDefault();
        }
    }
}
