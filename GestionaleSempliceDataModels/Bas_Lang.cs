/*
 * Maps Bas_Lang: a language row with Des_Lang, an iso_code of up to 5 characters, a Flg_Principale
 * flag and an optional IdNumDoc.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_Lang")]
    public class Bas_Lang
    {
        /// <summary>
        /// DatabaseGeneratedOption.None means the database does not generate Id_lang, so code must
        /// assign it before insert.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        public short Id_lang { get; set; }
        [StringLength(50)]
        public string Des_Lang { get; set; }
        [StringLength(5)]
        public string iso_code { get; set; }
        public bool Flg_Principale { get; set; }
        public Nullable<short> IdNumDoc { get; set; }
    }
}
