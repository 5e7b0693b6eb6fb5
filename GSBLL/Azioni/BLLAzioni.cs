using System;
using System.Collections.Generic;
using System.Linq;
using GestionaleSempliceDataModels;
using GestionaleSempliceDataModels.Service;
using ServiceManager;
using SupportUtility;
using GSModel.Azioni;
using GSModel;
using System.Data.SqlClient;
using System.Data;
using System.Data.Entity;
using AutoMapper;

namespace GSBLL.Azioni
{
    /// <summary>
    /// Manager for queued customer actions. The life cycle runs as pending, then PresaInCarico sets
    /// DataPreCarico, then ValidaAzioni sets DataEvasione or RegistraErroreAzioni clears
    /// DataPreCarico.
    /// </summary>
    public class BLLAzioni : BaseManager<DTOAzioneSend, Dat_Azioni, SrvDatAzioni>
    {
        /// <summary>
        /// Servizio che permette di recuperare tutte le azioni del tipo indicato ancora da eseguire
        /// </summary>
        /// <returns></returns>
        public ICollection<DTOAzioneSend> getAzioniOrdiernedaEseguire(byte idtipoazione)
        {
            try
            {
                // Picks actions not yet done nor taken in charge, and due by the end of today.
                // TruncateTime compares dates only, so actions later today are included. Oldest
                // come first.
                return Mapper.Map<ICollection<DTOAzioneSend>>(_service.FindAll(f => f.IdTipoAzione == idtipoazione && f.DataEvasione == null && f.DataPreCarico == null &&
                    DbFunctions.TruncateTime(f.DataAzione) <= DbFunctions.TruncateTime(DateTime.Now)).OrderBy(o=>o.DataAzione).ToList());
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Servizio Generico Lista azione bel paging.
        /// </summary>
        /// <param name="Pagina"></param>
        /// <param name="PageSze"></param>
        /// <param name="orderby"></param>
        /// <param name="filtro"></param>
        /// <param name="dataAzioneDal"></param>
        /// <param name="dataAzioneAl"></param>
        /// <param name="Evase"></param>
        /// <param name="idtipoazione"></param>
        /// <returns></returns>
        public ICollection<AzioneLista> ListaAzioniPaging(int Pagina, int PageSze, string orderby, string filtro, DateTime? dataAzioneDal, DateTime? dataAzioneAl,
                                                        int Evase, int? idtipoazione)
        {
            try
            {
                // An empty or null orderby gets the default sort.
                if (string.IsNullOrEmpty(orderby))
                {
                    orderby = "o.dataAzione";
                }
                List<AzioneLista> azioni = new List<AzioneLista>();
                foreach (var item in _service.ListaAzioniPaging(Pagina, PageSze, orderby, filtro, dataAzioneDal, dataAzioneAl, Evase, idtipoazione))
                {
                    azioni.Add(new AzioneLista()
                    {
                        IdAzione = item.IdAzione,
                        DesEsitoAzione = item.DesEsitoAzione,
                        TestoAzione = item.TestoAzione,
                        OggettoAzione = item.OggettoAzione,
                        Cellulare = item.Cellulare,
                        Email = item.Email,
                        Destinatario = item.Destinatario,
                        IdTipoAzione = item.IdTipoAzione,
                        DataAzione = item.DataAzione,
                        TotalHits = item.TotalHits,
                        IdCliente = item.IdCliente,
                        IdFornitore = item.IdFornitore,
                        TipoDestinatario = item.TipoDestinatario,
                        NomeAzione = item.NomeAzione,
                        DataEvasione = item.DataEvasione,
                        DesTipoAzione = item.DesTipoAzione,
                        DataPreCarico = item.DataPreCarico
                    });
                }
                return azioni;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Marks the action as done with its outcome. A missing id is ignored; a failure reaches
        /// the caller, whose job records it on the action (RegistraErroreAzioni).
        /// </summary>
        public void ValidaAzioni(int idazione, string esito)
        {
            try
            {
                var ordazioni = _service.Get(idazione);
                if (ordazioni != null)
                {
                    ordazioni.DesEsitoAzione = esito;
                    ordazioni.DataEvasione = DateTime.Now;
                    _service.Update(ordazioni, idazione);
                }
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Records the error and clears DataPreCarico, which releases the claim. DataEvasione stays
        /// null, so the action is picked up again on a later run.
        /// </summary>
        public void RegistraErroreAzioni(int idazione, string esito)
        {
            try
            {
                var ordazioni = _service.Get(idazione);
                if (ordazioni != null)
                {
                    ordazioni.DesEsitoAzione = esito;
                    ordazioni.DataPreCarico = null;
                    _service.Update(ordazioni, idazione);
                }
            }
            catch { }
        }

        /// <summary>
        /// Claims the action by stamping DataPreCarico. Errors are swallowed, so the caller cannot
        /// tell whether the claim succeeded.
        /// </summary>
        public void PresaInCarico(int idazione)
        {
            try
            {
                var ordazioni = _service.Get(idazione);
                if (ordazioni != null)
                {
                    ordazioni.DataPreCarico = DateTime.Now;
                    _service.Update(ordazioni, idazione);
                }
            }
            catch { }
        }
    }
}
