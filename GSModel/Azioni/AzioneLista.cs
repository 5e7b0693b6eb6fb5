/*
 * Holds one row of an action list: type, text, subject, recipient and contacts, dates and outcome,
 * with nullable customer, supplier and order ids, so a row can link to any of them or to none.
 */
using System;

namespace GSModel.Azioni
{
    public class AzioneLista
    {
        /// <summary>
        /// Valore Chiave
        /// </summary>
        public Int32 IdAzione { get; set; }

        public Byte IdTipoAzione { get; set; }

        public string TestoAzione { get; set; }

        public string Destinatario { get; set; }

        public string TipoDestinatario { get; set; }

        public string DesTipoAzione { get; set; }

        public string NomeAzione { get; set; }

        public string OggettoAzione { get; set; }
        public DateTime DataAzione { get; set; }
        public string Cellulare { get; set; }
        public string Email { get; set; }
        /// <summary>
        /// DataEvasione and DataPreCarico are nullable, so null means the date is not set, while
        /// DataAzione always holds a value.
        /// </summary>
        public DateTime? DataEvasione { get; set; }
        public DateTime? DataPreCarico { get; set; }
        public string DesEsitoAzione { get; set; }

        /// <summary>
        /// TotalHits is carried on each row, so a caller reading a page can take the total from any
        /// item.
        /// </summary>
        public Int32 TotalHits { get; set; }
        public Int32? IdCliente { get; set; }
        public Int32? IdFornitore { get; set; }
        public Int64? IdOrdine { get; set; }

    }
}
