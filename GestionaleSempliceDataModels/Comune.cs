/*
 * Maps Comune: a row with Nome, a CAP of up to 5 characters, a CodCatastale of up to 4, optional
 * IDProvincia and idNazione, and a required Attivo flag. It also holds the Cliente rows that link
 * to it.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Comune")]
    public class Comune
    {
        /// <summary>
        /// Starts Cliente as an empty HashSet rather than null.
        /// </summary>
        public Comune()
        {
            this.Cliente = new HashSet<Cliente>();
        }
    
        [Key]
        public int IDComune { get; set; }
        [StringLength(100)]
        public string Nome { get; set; }
        [StringLength(5)]
        public string CAP { get; set; }
        [StringLength(4)]
        public string CodCatastale { get; set; }
        /// <summary>
        /// IDProvincia is nullable, so the Provincia navigation may be empty.
        /// </summary>
        public Nullable<int> IDProvincia { get; set; }
        public Nullable<short> idNazione { get; set; }
        public bool Attivo { get; set; }
    
        public virtual Provincia Provincia { get; set; }
        public virtual ICollection<Cliente> Cliente { get; set; }
    }
}
