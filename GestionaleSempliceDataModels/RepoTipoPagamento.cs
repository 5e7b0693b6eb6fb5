using GestionaleSempliceDataModels.PrivateModels;
using System.Collections.Generic;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoTipoPagamento : RepoBase
    {
        /// <summary>
        /// Key is idTipoPagamento; a blank item (Key 0) heads the list.
        /// </summary>
        public List<KeyValuePair> ListaTipoPagamento
        {
            get
            {
                return ConRigaVuota(_db.TipoPagamento.OrderBy(p => p.nome).Select(p => new KeyValuePair { Key = p.idTipoPagamento, Value = p.nome }).ToList());
            }
        }

        /// <summary>
        /// The item flagged as default, or null when none is.
        /// </summary>
        public KeyValuePair Predefinito
        {
            get
            {
                return _db.TipoPagamento.Where(p => p.predefinito).Select(p => new KeyValuePair { Key = p.idTipoPagamento, Value = p.nome }).FirstOrDefault();
            }
        }
    }
}
