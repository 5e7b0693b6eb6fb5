/*
 * Maps an Iva rate row, with its tasso stored as SQL numeric, referenced by Bas_Spese, Ordine and
 * Prodotto rows through collections started empty in the constructor.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Iva")]
    public class Iva
    {
        public Iva()
        {
            this.Bas_Spese = new HashSet<Bas_Spese>();
            this.Ordine = new HashSet<Ordine>();
            this.Prodotto = new HashSet<Prodotto>();
        }
    
        [Key]
        public int idIva { get; set; }
        /// <summary>
        /// tasso cannot be null, unlike detraibile, so every rate row needs a value.
        /// </summary>
        [Column(TypeName = "numeric")]
        public decimal tasso { get; set; }
        [StringLength(31)]
        public string nome { get; set; }
        [StringLength(255)]
        public string descrizione { get; set; }
        [StringLength(10)]
        public string Natura { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> detraibile { get; set; }
        /// <summary>
        /// predefinito is a non-null bool, and nothing in this class stops several rows from having
        /// it set.
        /// </summary>
        public bool predefinito { get; set; }
    
        public virtual ICollection<Bas_Spese> Bas_Spese { get; set; }
        public virtual ICollection<Ordine> Ordine { get; set; }
        public virtual ICollection<Prodotto> Prodotto { get; set; }
    }
}
