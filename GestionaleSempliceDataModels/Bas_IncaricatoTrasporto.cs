/*
 * Maps the Bas_IncaricatoTrasporto lookup table: a short key, a description of up to 100
 * characters and a byte FlgPredefinito flag.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_IncaricatoTrasporto")]
    public class Bas_IncaricatoTrasporto
    {
        [Key]
        public short IdIncTras { get; set; }
        [StringLength(100)]
        public string DesIncTras { get; set; }
        public byte FlgPredefinito { get; set; }
    }
}
