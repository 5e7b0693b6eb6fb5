/*
 * Maps Dat_AllegatiOrdine: a Percorso of up to 500 characters with a nullable IdOrdine and
 * DataCaricamento. No navigation property is declared.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Dat_AllegatiOrdine")]
    public class Dat_AllegatiOrdine
    {
        [Key]
        public int IdAllegato { get; set; }
        public Nullable<long> IdOrdine { get; set; }
        [StringLength(500)]
        public string Percorso { get; set; }
        public Nullable<System.DateTime> DataCaricamento { get; set; }
    }
}
