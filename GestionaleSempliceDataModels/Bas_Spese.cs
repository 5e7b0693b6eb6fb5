/*
 * Maps Bas_Spese: a row with a description, an Importo stored as an SQL numeric decimal and a byte
 * FlgAttivo flag. It is linked to Iva through IdIva.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_Spese")]
    public class Bas_Spese
    {
        [Key]
        public short IdSpese { get; set; }
        [StringLength(100)]
        public string DesSpese { get; set; }
        [Column(TypeName = "numeric")]
        public decimal Importo { get; set; }
        public byte FlgAttivo { get; set; }
        /// <summary>
        /// IdIva is a non-nullable int, so every row carries an IdIva value.
        /// </summary>
        public int IdIva { get; set; }
    
        public virtual Iva Iva { get; set; }
    }
}
