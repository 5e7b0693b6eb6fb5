/*
 * Maps Bas_StatoOrdineImport_Lang: one DesStOrdineImport of up to 100 characters for each pair of
 * IdStOrdineImport and Id_Lang.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_StatoOrdineImport_Lang")]
    public class Bas_StatoOrdineImport_Lang
    {
        /// <summary>
        /// The two ids together form the key, in column order 0 then 1, and the database generates
        /// neither. A repeated pair cannot be stored.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 0)]
        public short IdStOrdineImport { get; set; }
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 1)]
        public short Id_Lang { get; set; }
        [StringLength(100)]
        public string DesStOrdineImport { get; set; }
    
        public virtual Bas_StatoOrdineImport Bas_StatoOrdineImport { get; set; }
    }
}
