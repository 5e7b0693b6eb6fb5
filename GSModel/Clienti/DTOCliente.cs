using System;


namespace GSModel.Clienti
{
    /// <summary>
    /// Customer master record linked to the shop by WPS_id_cliente.
    /// </summary>
    public class DTOCliente
    {
        /// <summary>
        /// Pkey
        /// </summary>
        public int idCliente { get; set; }
        /// <summary>
        /// Tipologia cliente
        /// </summary>
        public short tipologia { get; set; }

        /// <summary>
        /// Codice Cliente usato per il gestionale singolo
        /// </summary>
        public string CodCliente { get; set; }

        /// <summary>
        /// Electronic invoicing recipient code; FEFlgViaPec flags delivery by certified e-mail.
        /// </summary>
        public string FECodIdentificativoDestinatario { get; set; }
        public byte FEFlgViaPec { get; set; }

        #region "Anag e Contatti"
        public string titolo { get; set; }

        /// <summary>
        /// True maschio False femmina
        /// </summary>
        public bool? genere { get; set; }
        /// <summary>
        /// Nome della persona fisica
        /// </summary>
        public string nome { get; set; }
        /// <summary>
        /// Cognome della persona fisica
        /// </summary>
        public string cognome { get; set; }
        /// <summary>
        /// Ragione sociale della persona fisica e/o giuridica
        /// </summary>
        public string ragioneSociale { get; set; }
        /// <summary>
        /// Partita Iva persona fisica e/o giuridica
        /// </summary>
        public string piva { get; set; }
        /// <summary>
        /// Codice fiscale  persona fisica e/o giuridica
        /// </summary>
        public string cf { get; set; }
        /// <summary>
        /// Data nascita persona fisica
        /// </summary>
        public DateTime? nascita { get; set; }
        /// <summary>
        /// TELEFONO della persona fisica e/o giuridica
        /// </summary>
        public string tel { get; set; }
        /// <summary>
        /// FAX della persona fisica e/o giuridica
        /// </summary>
        public string fax { get; set; }
        /// <summary>
        /// CELLULARE della persona fisica e/o giuridica
        /// </summary>
        public string cell { get; set; }
        /// <summary>
        /// EMAIL della persona fisica e/o giuridica
        /// </summary>
        public string email { get; set; }
        /// <summary>
        /// PEC della persona fisica e/o giuridica
        /// </summary>
        public string pec { get; set; }
        /// <summary>
        /// WEBSITE della persona fisica e/o giuridica
        /// </summary>
        public string website { get; set; }


        /// <summary>
        /// Listino di default per la persona fisica e/o giuridica
        /// </summary>
        public short? idListino { get; set; }


        /// <summary>
        /// Forma di pagamento di default per la persona fisica e/o giuridica
        /// </summary>
        public int? idPagamento { get; set; }


        /// <summary>
        ///  Percentuale di sconto di default per la persona fisica e/o giuridica
        /// </summary>
        public decimal? sconto { get; set; }


        /// <summary>
        ///  Note di default per la persona fisica e/o giuridica
        /// </summary>
        public string note { get; set; }

        /// <summary>
        ///  True si visualizza negli elenchi e si puo operare
        /// </summary>
        public bool attivo { get; set; }

        /// <summary>
        /// Tabella Nazioni
        /// </summary>
        public Int16? IdNazione { get; set; }

        /// <summary>
        /// Tabella Comune
        /// </summary>
        public Int32? IdComuneNasc { get; set; }

        /// <summary>
        /// Link i wps_customers
        /// </summary>
        public int? WPS_id_cliente { get; set; }
        #endregion




    }
}
