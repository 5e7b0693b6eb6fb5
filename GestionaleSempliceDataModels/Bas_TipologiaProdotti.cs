/*
 * Maps Bas_TipologiaProdotti: a byte key, a description of up to 100 characters and a
 * FlgMovMagazzino byte flag. It also holds the Prodotto rows of this type.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_TipologiaProdotti")]
    public class Bas_TipologiaProdotti
    {
        public Bas_TipologiaProdotti()
        {
            // Starts Prodotto as an empty HashSet rather than null.
            this.Prodotto = new HashSet<Prodotto>();
        }
    
        [Key]
        public byte IdTipoProd { get; set; }
        [StringLength(100)]
        public string DesTipoProd { get; set; }
        public byte FlgMovMagazzino { get; set; }
    
        public virtual ICollection<Prodotto> Prodotto { get; set; }
    }
}
