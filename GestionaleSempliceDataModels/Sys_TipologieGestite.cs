/*
 * Maps a table of tipologie with one row each, keyed by a code the application assigns rather than
 * the database, with a description beside it.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Sys_TipologieGestite")]
    public class Sys_TipologieGestite
    {
        [Key]
        [StringLength(50)]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 0)]
        public string Tipologia { get; set; }
        [StringLength(100)]
        public string DesTipologia { get; set; }
    }
}
