using GestionaleSempliceDataModels.PrivateModels;
using System.Collections.Generic;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoTipoMovimentiMagazzino : RepoBase
    {
        /// <summary>
        /// Stock-in (Carico, segno True) movement types: Key idTipoMovimento, Value the causale;
        /// a blank item (Key 0) heads the list.
        /// </summary>
        public List<KeyValuePair> ListaMovCarico
        {
            get
            {
                return ConRigaVuota(_db.TipoMovimento.Where(p => p.segno == true).OrderBy(p => p.causale).Select(p => new KeyValuePair { Key = p.idTipoMovimento, Value = p.causale }).ToList());
            }
        }
    }
}
