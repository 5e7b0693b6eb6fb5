/*
 * Holds one customer address with company, personal and tax details. The comune, country and
 * WPS_id_indirizzo fields are nullable.
 */
using System;

namespace GSModel.Indirizzi
{
    public class DTOIndirizzoCliente
    {
        public string indirizzo { get; set; }

        public string note { get; set; }

        /// <summary>
        /// idCliente is a plain int, so every address names an owner, and it is 0 when not
        /// assigned.
        /// </summary>
        public int idCliente { get; set; }

        /// <summary>
        /// Id Comune
        /// </summary>
        public int? idComune { get; set; }

        /// <summary>
        /// Cap is a string, which keeps any leading zeros of a postal code.
        /// </summary>
        public string Cap { get; set; }

        /// <summary>
        /// predefinito is nullable, unlike attivo, so an address can have no default setting at
        /// all.
        /// </summary>
        public bool? predefinito { get; set; }

        public bool attivo { get; set; }

        /// <summary>
        ///      RagioneSociale
        /// </summary>
        public string Company { get; set; }

        /// <summary>
        ///      Indirizzo 2
        /// </summary>
        public string indirizzo2 { get; set; }

        public string Tel { get; set; }

        public string Cel { get; set; }

        public string CodFis { get; set; }

        /// <summary>
        ///      Partita Iva
        /// </summary>
        public string PIva { get; set; }

        public string Cognome { get; set; }

        public string Nome { get; set; }

        /// <summary>
        /// Id Nazione
        /// </summary>
        public Int16? IdNazione { get; set; }

        public Int32? WPS_id_indirizzo { get; set; }

        /// <summary>
        /// 1 Fatturaziione
        /// 2 Spedizione
        /// </summary>
        public Byte IdTipoIndirizzo { get; set; }
    }
}
