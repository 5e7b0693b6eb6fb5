/*
 * Reads and updates action records and their attachments through a single Entity Framework context
 * that the instance creates and releases on Dispose, so any call after Dispose fails on the
 * cleared field. Single-record changes load the row by IdAzione, set timestamp or outcome fields
 * and save at once, and do nothing when the id is absent. PresaInCarico stamps DataPreCarico,
 * RegistraErroreAzioni stores an outcome and clears that stamp, and validaInvio stores an outcome
 * and stamps DataEvasione. The due-today query returns only rows whose DataEvasione is still null.
 */
using GSModel.Azioni;
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;

namespace GestionaleSempliceDataModels.Azioni
{
    public class RepoAzioni : IDisposable
    {
        private GSDataModel _db;

        public RepoAzioni()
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

        public Dat_Azioni getAzione(int id)
        {
            return _db.Dat_Azioni.Where(p => p.IdAzione == id).FirstOrDefault();
        }

        public ICollection<Dat_AllegatiAzione> getAllegati(int idAzione)
        {
            return _db.Dat_AllegatiAzione.
                Where(p => p.IdAzione == idAzione).ToList();
        }

        public List<AzioneLista> ListaAzioniPaging(int Pagina,
            int PageSze, string orderby, string filtro, DateTime? dataAzioneDal, DateTime? dataAzioneAl, int Evase, int? idtipoazione)
        {
            try
            {
                // The optional filters are set below by array index (5, 6, 7), so reordering this
                // array would put those values into the wrong parameters; null strings become
                // DBNull so SQL NULL is sent.
                SqlParameter[] param = new SqlParameter[]{
                    new SqlParameter("@intPage",Pagina),
                    new SqlParameter("@intPageSize",PageSze),
                    new SqlParameter("@OrderBY",(object)orderby ?? DBNull.Value),
                    new SqlParameter("@varchar",(object)filtro ?? DBNull.Value),
                    new SqlParameter("@Evase",Evase),
                    new SqlParameter("@idTipoAzione",DBNull.Value),
                    new SqlParameter("@DataDal",DBNull.Value),
                    new SqlParameter("@DataAl",DBNull.Value)
                };
                if (idtipoazione != null)
                    param[5].Value = idtipoazione;
                
                if (dataAzioneDal != null)
                    param[6].Value = dataAzioneDal;

                if (dataAzioneAl != null)
                    param[7].Value = dataAzioneAl;

                // The parameters are bound by name inside the exec text, so their order here need
                // not match the array, and result columns map onto AzioneLista properties by name.
                return _db.Database.
                    SqlQuery<AzioneLista>(
                    "exec Sel_ListaAzioniPaging @intPage,@intPageSize,@OrderBY,@varchar,@DataDal,@DataAl,@Evase,@idTipoAzione"
                    , param).ToList();
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// TruncateTime compares calendar days only: an action dated 23:00 today is already
        /// returned at 08:00 today, together with any overdue one, oldest first.
        /// </summary>
        public List<Dat_Azioni> getAzioniOdierneDaEseguire(byte idtipoazione)
        {
            return _db.Dat_Azioni.Where(p => p.IdTipoAzione == idtipoazione 
                && p.DataEvasione == null
             && System.Data.Entity.DbFunctions.TruncateTime(p.DataAzione) <=
             System.Data.Entity.DbFunctions.TruncateTime(DateTime.Now))
                .OrderBy(p=> p.DataAzione).ToList();
        }

        /// <summary>
        /// Clearing DataPreCarico undoes the stamp set by PresaInCarico while keeping the outcome
        /// text.
        /// </summary>
        public void RegistraErroreAzioni(int idazione, string Esito)
        {
            Dat_Azioni az = _db.Dat_Azioni.Where(f => f.IdAzione == idazione).FirstOrDefault();
            if (az != null)
            {
                az.DesEsitoAzione = Esito;
                az.DataPreCarico = null;
                _db.SaveChanges();
            }
        }
        public void validaInvio(int idazione, string Esito)
        {
            Dat_Azioni az = _db.Dat_Azioni.Where(f => f.IdAzione == idazione).FirstOrDefault();
            if (az != null)
            {
                az.DesEsitoAzione = Esito;
                az.DataEvasione = DateTime.Now;
                _db.SaveChanges();
            }
        }
        public void PresaInCarico(int idazione)
        {
            Dat_Azioni az = _db.Dat_Azioni.Where(f => f.IdAzione == idazione).FirstOrDefault();
            if (az != null)
            {
                az.DataPreCarico = DateTime.Now;
                _db.SaveChanges();
            }
        }

        /// <summary>
        /// The entity is loaded first so that an unknown id is ignored instead of failing the
        /// delete.
        /// </summary>
        public void Delete(int id)
        {
            try
            {
                Dat_Azioni az = _db.Dat_Azioni.Where(f => f.IdAzione == id).FirstOrDefault();
                if (az != null)
                {
                    _db.Entry(az).State = System.Data.Entity.EntityState.Deleted;
                    _db.SaveChanges();
                }
            }
            catch
            {
                throw;
            }
        }
    }
}
