/*
 * Maps the Bas_AspettoBeni lookup table: a short key, a description of up to 100 characters and a
 * byte FlgPredefinito flag.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_AspettoBeni")]
    public class Bas_AspettoBeni
    {
        [Key]
        public short IdApsBeni { get; set; }
        [StringLength(100)]
        public string DesAspBeni { get; set; }
        public byte FlgPredefinito { get; set; }
    }
}
