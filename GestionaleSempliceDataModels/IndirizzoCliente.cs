/*
 * Maps a customer address row, tied by idCliente to a Cliente and optionally to a Comune and a
 * nation, and referenced from orders through two collections.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("IndirizzoCliente")]
    public class IndirizzoCliente
    {
        /// <summary>
        /// Starts both order collections empty rather than null, so orders can be added to a new
        /// address before it is saved.
        /// </summary>
        public IndirizzoCliente()
        {
            this.Ordine = new HashSet<Ordine>();
            this.Ordine1 = new HashSet<Ordine>();
        }
    
        [Key]
        public int idIndirizzoCliente { get; set; }
        [StringLength(160)]
        public string indirizzo { get; set; }
        [StringLength(255)]
        public string note { get; set; }
        public int idCliente { get; set; }
        /// <summary>
        /// idComune and IdNazione may be null, so callers must handle an address with no Comune or
        /// nation.
        /// </summary>
        public Nullable<int> idComune { get; set; }
        public Nullable<bool> predefinito { get; set; }
        /// <summary>
        /// attivo is a plain bool here, false on a new instance, unlike the nullable attivo of
        /// supplier addresses.
        /// </summary>
        public bool attivo { get; set; }
        [StringLength(200)]
        public string Company { get; set; }
        [StringLength(200)]
        public string indirizzo2 { get; set; }
        [StringLength(50)]
        public string Tel { get; set; }
        [StringLength(50)]
        public string Cel { get; set; }
        [StringLength(50)]
        public string CodFis { get; set; }
        [StringLength(50)]
        public string PIva { get; set; }
        [StringLength(200)]
        public string Cognome { get; set; }
        [StringLength(200)]
        public string Nome { get; set; }
        public Nullable<short> IdNazione { get; set; }
        public Nullable<int> WPS_id_indirizzo { get; set; }
    
        public virtual Bas_Nazioni Bas_Nazioni { get; set; }
        public virtual Cliente Cliente { get; set; }
        public virtual Comune Comune { get; set; }
        /// <summary>
        /// Two collections of the same Ordine type point here, and no attribute here says which of
        /// an order's two address ids each one follows.
        /// </summary>
        public virtual ICollection<Ordine> Ordine { get; set; }
        public virtual ICollection<Ordine> Ordine1 { get; set; }
    }
}
