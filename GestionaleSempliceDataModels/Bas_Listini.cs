/*
 * Maps Bas_Listini: a list with a description, a Percentuale stored as an SQL numeric decimal and
 * a byte FlgAttivo flag.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_Listini")]
    public class Bas_Listini
    {
        [Key]
        public short IdListino { get; set; }
        [StringLength(100)]
        public string DesListino { get; set; }
        [Column(TypeName = "numeric")]
        public decimal Percentuale { get; set; }
        public byte FlgAttivo { get; set; }
    }
}
