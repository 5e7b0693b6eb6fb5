/*
 * Maps a movement type: a short code, a causale text and two optional flags.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("TipoMovimento")]
    public class TipoMovimento
    {
        [Key]
        public int idTipoMovimento { get; set; }
        [StringLength(10)]
        public string codice { get; set; }
        [StringLength(100)]
        public string causale { get; set; }
        /// <summary>
        /// Nullable, so null is a third value besides true and false.
        /// </summary>
        public Nullable<bool> segno { get; set; }
        public Nullable<bool> predefinito { get; set; }
    }
}
