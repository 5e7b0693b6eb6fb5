/*
 * Maps a Vettore row that RepoVettori reads: ListaVettori sorts by nome, and Predefinito takes the
 * first row whose predefinito is true.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Vettore")]
    public class Vettore
    {
        [Key]
        public int idVettore { get; set; }
        [StringLength(100)]
        public string nome { get; set; }
        public bool predefinito { get; set; }
    }
}
