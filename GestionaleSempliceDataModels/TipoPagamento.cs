/*
 * Maps a payment type with a name, a longer description and a flag marking it as predefinito.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("TipoPagamento")]
    public class TipoPagamento
    {
        /// <summary>
        /// A single int key, filled by the database under EF's convention.
        /// </summary>
        [Key]
        public int idTipoPagamento { get; set; }
        [StringLength(100)]
        public string nome { get; set; }
        [StringLength(255)]
        public string descrizione { get; set; }
        public bool predefinito { get; set; }
    }
}
