/*
 * Maps a Misura row with a required sigla of up to five characters, referenced by the Prodotto
 * collection started empty in the constructor.
 */
namespace GestionaleSempliceDataModels
{
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Misura")]
    public class Misura
    {
        public Misura()
        {
            this.Prodotto = new HashSet<Prodotto>();
        }
    
        [Key]
        public short IdMisura { get; set; }
        /// <summary>
        /// The five-character limit matches Prodotto.misura.
        /// </summary>
        [Required]
        [StringLength(5)]
        public string sigla { get; set; }
        [StringLength(127)]
        public string descrizione { get; set; }
    
        public virtual ICollection<Prodotto> Prodotto { get; set; }
    }
}
