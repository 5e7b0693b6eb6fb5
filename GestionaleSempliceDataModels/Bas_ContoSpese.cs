/*
 * Maps the Bas_ContoSpese table, which holds only a short key and a description of up to 100
 * characters.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_ContoSpese")]
    public class Bas_ContoSpese
    {
        [Key]
        public short IdContoSpese { get; set; }
        [StringLength(100)]
        public string DesContoSpese { get; set; }
    }
}
