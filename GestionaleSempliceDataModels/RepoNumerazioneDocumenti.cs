using GestionaleSempliceDataModels.PrivateModels;
using System.Collections.Generic;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoNumerazioneDocumenti : RepoBase
    {
        /// <summary>
        /// The active numbering series of one document type (PrivateModels.Enum.TipologiaDocumenti).
        /// </summary>
        public List<NumerazioneDocumenti> ListaNumerazioneDocumentiAttivi(short idTipoDoc)
        {
            return _db.Bas_NumerazioneDocumenti.Where(p => p.IdTipoDoc == idTipoDoc && p.FlgAttivo == 1).OrderBy(p => p.NameNumDoc)
                .Select(p => new NumerazioneDocumenti { IdNumDoc = p.IdNumDoc, NameNumDoc = p.NameNumDoc, IdTipoDoc = p.IdTipoDoc, FlgAttivo = p.FlgAttivo }).ToList();
        }

        /// <summary>
        /// One series, active or not; null when the id does not exist.
        /// </summary>
        public NumerazioneDocumenti getNumerazioneDocumento(int idNumDoc)
        {
            return _db.Bas_NumerazioneDocumenti.Where(p => p.IdNumDoc == idNumDoc)
                .Select(p => new NumerazioneDocumenti { IdNumDoc = p.IdNumDoc, NameNumDoc = p.NameNumDoc, IdTipoDoc = p.IdTipoDoc, FlgAttivo = p.FlgAttivo }).FirstOrDefault();
        }
    }
}
