/*
 * Maps a key-value settings table where each row is found by its chiave of up to 50 characters.
 */
namespace GestionaleSempliceDataModels
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Impostazioni")]
    public class Impostazioni
    {
        [Key]
        [StringLength(50)]
        public string chiave { get; set; }
    
        [StringLength(4000)]
        public string valore { get; set; }
    }
}
