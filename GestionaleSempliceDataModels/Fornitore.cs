/*
 * Maps the Fornitore table, one row per supplier, with its contact details and its addresses.
 * RepoFornitori lists only the suppliers with attivo set and labels each as ragioneSociale,
 * cognome and nome joined and trimmed, so a company row with no personal name still gets a clean
 * label.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Fornitore")]
    public class Fornitore
    {
        public Fornitore()
        {
            // A new supplier starts with an empty address set, so addresses can be added without a
            // null check.
            this.IndirizzoFornitore = new HashSet<IndirizzoFornitore>();
        }
    
        [Key]
        public int idFornitore { get; set; }
        [StringLength(100)]
        public string nome { get; set; }
        [StringLength(100)]
        public string cognome { get; set; }
        [StringLength(200)]
        public string ragioneSociale { get; set; }
        [StringLength(16)]
        public string cf { get; set; }
        /// <summary>
        /// 16 and 11 are the lengths of the Italian codice fiscale and partita IVA.
        /// </summary>
        [StringLength(11)]
        public string piva { get; set; }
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
        [StringLength(1000)]
        public string note { get; set; }
        /// <summary>
        /// When false, the supplier is left out of RepoFornitori.ListaFornitori.
        /// </summary>
        public bool attivo { get; set; }
        public Nullable<short> IdNazione { get; set; }
    
        public virtual ICollection<IndirizzoFornitore> IndirizzoFornitore { get; set; }
    }
}
