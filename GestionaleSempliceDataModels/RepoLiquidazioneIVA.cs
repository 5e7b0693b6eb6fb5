using GestionaleSempliceDataModels.PrivateModels;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoLiquidazioneIVA : RepoBase
    {
        /// <summary>
        /// The settlement periods: Key IdPartLiqIva, in id order; a blank item (Key 0) heads the list.
        /// </summary>
        public List<KeyValuePair> ListaLiquidazioneIVA
        {
            get
            {
                return ConRigaVuota(_db.Bas_PartizioneLiquidazioneIVA.OrderBy(p => p.IdPartLiqIva).Select(p => new KeyValuePair { Key = p.IdPartLiqIva, Value = p.DesPartLiqIva }).ToList());
            }
        }

        /// <summary>
        /// The years of the sales and purchase documents, and the current one, newest first; Key
        /// is the year. A blank item (Key 0) heads the list.
        /// </summary>
        public List<KeyValuePair> ListaAnni
        {
            get
            {
                List<int> anni = _db.Ordine.Where(p => p.dataOrdine != null).Select(p => p.dataOrdine.Value.Year)
                    .Union(_db.FatturaAcquisto.Where(p => p.data != null).Select(p => p.data.Value.Year)).ToList();
                anni.Add(DateTime.Now.Year);
                return ConRigaVuota(anni.Distinct().OrderByDescending(p => p).Select(p => new KeyValuePair { Key = p, Value = p.ToString() }).ToList());
            }
        }
    }
}
