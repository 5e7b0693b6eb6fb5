using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoFatturaAcquisto : RepoBase
    {
        /// <summary>
        /// One more than the highest Progressivo among purchase documents of the same type, year
        /// and series (IdNumDoc 0 counts the documents without a series); 1 when there is none.
        /// </summary>
        public long? getNewProgressivo(int tipologia, int Anno, int IdNumDoc)
        {
            short? FiltroIdNumDoc = null;
            if (IdNumDoc != 0) FiltroIdNumDoc = (short)IdNumDoc;

            long? Progressivo = _db.FatturaAcquisto
                .Where(p => p.Tipologia == tipologia && p.data.Value.Year == Anno && p.IdNumDoc == FiltroIdNumDoc)
                .Max(p => p.Progressivo);

            return (Progressivo ?? 0) + 1;
        }
    }
}
