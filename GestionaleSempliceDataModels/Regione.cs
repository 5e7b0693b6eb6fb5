/*
 * Maps the Regione table: a region's id and its name of at most 100 characters.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Regione")]
    public class Regione
    {
        [Key]
        public int IDRegione { get; set; }
        [StringLength(100)]
        public string Nome { get; set; }
    }
}
