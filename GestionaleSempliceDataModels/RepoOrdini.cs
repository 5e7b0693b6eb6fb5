/*
 * Computes and checks document numbers for orders, numbered per year and per numbering series.
 * Invoices and credit notes share one sequence unless NumeraSeparatamenteNCF is set.
 * getNewProgressivo proposes the next number using the instance's own context. The static
 * ValidaProgressivo uses a caller's context to check that a chosen number keeps step with the
 * dates of other documents in the same group. Both methods build the same type filter and turn
 * series 0 into null before querying.
 */
using System;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoOrdini: IDisposable
    {
        GSDataModel _db;
        public RepoOrdini()
        {
            _db = new GSDataModel();
        }
        public void Dispose()
        {
            if (_db != null)
            {
                _db.Dispose();
                _db = null;
            }
        }

        public long? getNewProgressivo(short tipologia, int Anno, short IdNumDoc, bool NumeraSeparatamenteNCF)
        {
            long? Progressivo = null;

            // Series 0 becomes null, so the query compares against a null IdNumDoc rather than
            // against the value 0.
            short? FiltroIdNumDoc = null;
            if (IdNumDoc != 0) FiltroIdNumDoc = IdNumDoc;

            short[] allowedStatus = new short[] { tipologia };
            // When credit notes are not numbered separately, either of the two types widens the
            // filter to both, so a new invoice follows the last credit note and vice versa. Every
            // other type keeps its own sequence.
            if (!NumeraSeparatamenteNCF)
            {
                if (tipologia == (short)GSDataModel.Docs.NOTADICREDITO ||
                    tipologia == (short)GSDataModel.Docs.FATTURA)
                    allowedStatus = new short[]
                {
                    (short)GSDataModel.Docs.NOTADICREDITO,
                    (short)GSDataModel.Docs.FATTURA,
                };
            }

            // Takes the highest number in the group for the year; for example, a highest number of
            // 41 gives 42 as the result.
            Progressivo = _db.Ordine
                .Where(p =>     allowedStatus.Contains(p.tipologia)  &&
                                p.dataOrdine.Value.Year == Anno         &&  
                                p.IdNumDoc == FiltroIdNumDoc)
                .OrderByDescending(p => p.numero).Select(p => p.numero).FirstOrDefault();

            // When no order matches, the query yields null here, so numbering starts again at 1 in
            // each year.
            if (!Progressivo.HasValue) Progressivo = 0;

            return Progressivo + 1;
        }


        public static bool ValidaProgressivo(GSDataModel db, long Progressivo,int IdOrdine, short tipologia, DateTime Data ,short IdNumDoc,bool NumeraSeparatamenteNCF)
        {
            long? ProgressivoLetto = null;

            short? FiltroIdNumDoc = null;
            if (IdNumDoc != 0) FiltroIdNumDoc = IdNumDoc;

            short[] allowedStatus = new short[] { tipologia };
            if (!NumeraSeparatamenteNCF)
            {
                if (tipologia == (short)GSDataModel.Docs.NOTADICREDITO ||
                    tipologia == (short)GSDataModel.Docs.FATTURA)
                    allowedStatus = new short[]
                {
                    (short)GSDataModel.Docs.NOTADICREDITO,
                    (short)GSDataModel.Docs.FATTURA,
                };
            }

            // Looks for any other order in the same group and year that would break the sequence.
            // That means one dated earlier by day but numbered higher, one dated later but
            // numbered lower, or one with the same number on any date. Times are cut off, so
            // orders on the same day clash only on equal numbers. For example, number 10 on 15
            // March fails if 12 exists on 10 March, 8 exists on 20 March, or 10 exists anywhere.
            // The order with IdOrdine is left out of the search.
            ProgressivoLetto = db.Ordine.Where(p => 
                                        (
                                            (System.Data.Entity.DbFunctions.TruncateTime( p.dataOrdine.Value) < System.Data.Entity.DbFunctions.TruncateTime( Data)   &&
                                                allowedStatus.Contains(p.tipologia) &&
                                                p.dataOrdine.Value.Year == Data.Year &&                                            
                                                p.IdNumDoc == FiltroIdNumDoc && 
                                                p.numero > Progressivo
                                            ) 
                                            ||
                                            ( System.Data.Entity.DbFunctions.TruncateTime(p.dataOrdine.Value) > System.Data.Entity.DbFunctions.TruncateTime(Data)   &&
                                                allowedStatus.Contains(p.tipologia) &&
                                                p.dataOrdine.Value.Year == Data.Year &&
                                                p.IdNumDoc == FiltroIdNumDoc &&
                                                p.numero < Progressivo
                                            )
                                            ||
                                            ( allowedStatus.Contains(p.tipologia) &&
                                                p.dataOrdine.Value.Year == Data.Year &&
                                                p.IdNumDoc == FiltroIdNumDoc &&
                                                p.numero == Progressivo
                                            )
                                        )
                                        && p.idOrdine != IdOrdine)
                                            .Select(p => p.numero).FirstOrDefault();

            // Returns true only when the query yields null for the number read.
            return ProgressivoLetto == null;
            
        }
    }
}
