/*
 * Maps the Cliente table: one row with identity, tax, contact and commercial fields. It links to
 * Bas_Listini, Bas_Nazioni and Comune and holds a collection of IndirizzoCliente rows. Most
 * columns are strings or Nullable types, so readers must expect null. Besides the key, only
 * FEFlgViaPec and attivo are required values.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Cliente")]
    public class Cliente
    {
        /// <summary>
        /// Starts IndirizzoCliente as an empty HashSet, so addresses can be added to a new customer
        /// without a null check.
        /// </summary>
        public Cliente()
        {
            this.IndirizzoCliente = new HashSet<IndirizzoCliente>();
        }
    
        [Key]
        public int idCliente { get; set; }
        public Nullable<short> tipologia { get; set; }
        [StringLength(50)]
        public string CodCliente { get; set; }
        /// <summary>
        /// FECodIdentificativoDestinatario is capped at 7 characters.
        /// </summary>
        [StringLength(7)]
        public string FECodIdentificativoDestinatario { get; set; }
        public byte FEFlgViaPec { get; set; }
        [StringLength(20)]
        public string titolo { get; set; }
        /// <summary>
        /// genere is a nullable bool, so it has three states: true, false or unset.
        /// </summary>
        public Nullable<bool> genere { get; set; }
        [StringLength(100)]
        public string nome { get; set; }
        [StringLength(100)]
        public string cognome { get; set; }
        [StringLength(200)]
        public string ragioneSociale { get; set; }
        [StringLength(20)]
        public string piva { get; set; }
        [StringLength(20)]
        public string cf { get; set; }
        /// <summary>
        /// nascita maps to an SQL date column, which holds no time of day.
        /// </summary>
        [Column(TypeName = "date")]
        public Nullable<System.DateTime> nascita { get; set; }
        [StringLength(50)]
        public string tel { get; set; }
        [StringLength(50)]
        public string fax { get; set; }
        [StringLength(50)]
        public string cell { get; set; }
        [StringLength(150)]
        public string email { get; set; }
        [StringLength(150)]
        public string pec { get; set; }
        [StringLength(150)]
        public string website { get; set; }
        /// <summary>
        /// idListino and idPagamento are nullable, so a row may have neither.
        /// </summary>
        public Nullable<short> idListino { get; set; }
        public Nullable<int> idPagamento { get; set; }
        /// <summary>
        /// sconto is a nullable SQL numeric decimal.
        /// </summary>
        [Column(TypeName = "numeric")]
        public Nullable<decimal> sconto { get; set; }
        [StringLength(1000)]
        public string note { get; set; }
        public bool attivo { get; set; }
        /// <summary>
        /// IdNazione, IdComuneNasc and WPS_id_cliente are all nullable.
        /// </summary>
        public Nullable<short> IdNazione { get; set; }
        public Nullable<int> IdComuneNasc { get; set; }
        public Nullable<int> WPS_id_cliente { get; set; }
    
        public virtual Bas_Listini Bas_Listini { get; set; }
        public virtual Bas_Nazioni Bas_Nazioni { get; set; }
        public virtual Comune Comune { get; set; }
        public virtual ICollection<IndirizzoCliente> IndirizzoCliente { get; set; }
    }
}
