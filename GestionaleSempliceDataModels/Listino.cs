/*
 * Maps a price list row holding a name, description and optional discount, with its per-product
 * prices in ProdottoListino.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Listino")]
    public class Listino
    {
        public Listino()
        {
            this.ProdottoListino = new HashSet<ProdottoListino>();
        }
    
        [Key]
        public int idListino { get; set; }
        /// <summary>
        /// nome is required and limited to 31 characters, so validation rejects a null or empty
        /// name, or one of 32 characters.
        /// </summary>
        [Required]
        [StringLength(31)]
        public string nome { get; set; }
        [StringLength(127)]
        public string descrizione { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> sconto { get; set; }
    
        public virtual ICollection<ProdottoListino> ProdottoListino { get; set; }
    }
}
