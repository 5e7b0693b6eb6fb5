/*
 * Maps the Bas_CausaliTrasporto lookup table: a short key, a description of up to 100 characters
 * and a byte FlgPredefinito flag.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_CausaliTrasporto")]
    public class Bas_CausaliTrasporto
    {
        [Key]
        public short IdCauTras { get; set; }
        [StringLength(100)]
        public string DesCauTras { get; set; }
        public byte FlgPredefinito { get; set; }
    }
}
