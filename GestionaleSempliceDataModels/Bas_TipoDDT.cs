/*
 * Maps the Bas_TipoDDT lookup table: a short key and a description of up to 100 characters.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_TipoDDT")]
    public class Bas_TipoDDT
    {
        [Key]
        public short IdTipoDDT { get; set; }
        [StringLength(100)]
        public string DesTipoDdt { get; set; }
    }
}
