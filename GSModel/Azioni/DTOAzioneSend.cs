/*
 * Carries an action with its text, subject, contacts and dates, with nullable links to a customer,
 * supplier or order and an optional email account.
 */
using System;

namespace GSModel.Azioni
{
    public class DTOAzioneSend
    {
        /// <summary>
        /// Valore Chiave
        /// </summary>
        public Int32 IdAzione { get; set; }
        public string NomeAzione { get; set; }
        public Byte IdTipoAzione { get; set; }
        public string TestoAzione { get; set; }
        public string OggettoAzione { get; set; }
        public DateTime DataAzione { get; set; }
        public string Cellulare { get; set; }
        public string Email { get; set; }
        public DateTime? DataEvasione { get; set; }
        public DateTime? DataPreCarico { get; set; }
        /// <summary>
        /// Has the same Int16 type as IdAccount in DTOAccountEmail; null leaves no account chosen.
        /// </summary>
        public Int16? IdAccountEmail { get; set; }
        public string DesEsitoAzione { get; set; }
        public DateTime DataIns { get; set; }
        public Int32? IdCliente { get; set; }
        public Int32? IdFornitore { get; set; }
        public Int64? IdOrdine { get; set; }

    }
}
