/*
 * Maps a supplier address row, linked by idFornitore to a Fornitore and referenced by purchase
 * invoices.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("IndirizzoFornitore")]
    public class IndirizzoFornitore
    {
        /// <summary>
        /// Starts the invoice collection empty so a new address can take invoices before it is
        /// saved.
        /// </summary>
        public IndirizzoFornitore()
        {
            this.FatturaAcquisto = new HashSet<FatturaAcquisto>();
        }
    
        [Key]
        public int idIndirizzoFornitore { get; set; }
        [StringLength(160)]
        public string indirizzo { get; set; }
        [StringLength(255)]
        public string note { get; set; }
        public int idFornitore { get; set; }
        public Nullable<int> idComune { get; set; }
        public Nullable<bool> predefinito { get; set; }
        /// <summary>
        /// Both predefinito and attivo are nullable, so a null must be handled explicitly rather
        /// than read as false.
        /// </summary>
        public Nullable<bool> attivo { get; set; }
    
        public virtual Comune Comune { get; set; }
        public virtual ICollection<FatturaAcquisto> FatturaAcquisto { get; set; }
        public virtual Fornitore Fornitore { get; set; }
    }
}
