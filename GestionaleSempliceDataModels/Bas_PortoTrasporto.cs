/*
 * Maps the Bas_PortoTrasporto lookup table: a short key, a description of up to 100 characters and
 * a byte FlgPredefinito flag.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_PortoTrasporto")]
    public class Bas_PortoTrasporto
    {
        [Key]
        public short IdPorto { get; set; }
        [StringLength(100)]
        public string DesPorto { get; set; }
        public byte FlgPredefinito { get; set; }
    }
}
