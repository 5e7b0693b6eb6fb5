/*
 * Maps Bas_Nazioni: a short IdNazione, a SiglaNazione of up to 5 characters and a DesNazione of up
 * to 100.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_Nazioni")]
    public class Bas_Nazioni
    {
        [Key]
        public short IdNazione { get; set; }
        [StringLength(5)]
        public string SiglaNazione { get; set; }
        [StringLength(100)]
        public string DesNazione { get; set; }
    }
}
