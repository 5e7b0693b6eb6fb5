/*
 * Maps Bas_Regimi: a byte key, an EtichettaRegime of up to 100 characters, a TestoStampa of up to
 * 500 and a byte FlgPredefinito flag.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_Regimi")]
    public class Bas_Regimi
    {
        [Key]
        public byte IdRegime { get; set; }
        [StringLength(100)]
        public string EtichettaRegime { get; set; }
        [StringLength(500)]
        public string TestoStampa { get; set; }
        public byte FlgPredefinito { get; set; }
    }
}
