/*
 * Maps Dat_AllegatiAzione: a Percorso of up to 500 characters attached to one Dat_Azioni through
 * the required IdAzione, with an optional DataCaricamento.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Dat_AllegatiAzione")]
    public class Dat_AllegatiAzione
    {
        [Key]
        public int IdAllegato { get; set; }
        public int IdAzione { get; set; }
        [StringLength(500)]
        public string Percorso { get; set; }
        public Nullable<System.DateTime> DataCaricamento { get; set; }
    
        public virtual Dat_Azioni Dat_Azioni { get; set; }
    }
}
