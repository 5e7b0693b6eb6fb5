using GestionaleSempliceDataModels.PrivateModels;
using System.Collections.Generic;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoVettori : RepoBase
    {
        /// <summary>
        /// Key is idVettore; a blank item (Key 0) heads the list.
        /// </summary>
        public List<KeyValuePair> ListaVettori
        {
            get
            {
                return ConRigaVuota(_db.Vettore.OrderBy(p => p.nome).Select(p => new KeyValuePair { Key = p.idVettore, Value = p.nome }).ToList());
            }
        }

        /// <summary>
        /// The item flagged as default, or null when none is.
        /// </summary>
        public KeyValuePair Predefinito
        {
            get
            {
                return _db.Vettore.Where(p => p.predefinito).Select(p => new KeyValuePair { Key = p.idVettore, Value = p.nome }).FirstOrDefault();
            }
        }
    }
}
