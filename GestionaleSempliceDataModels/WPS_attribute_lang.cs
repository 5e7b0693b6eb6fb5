/*
 * Maps per-language attribute names, one row per pair of id_attribute and id_lang, each with the
 * matching WPS_ ids.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("WPS_attribute_lang")]
    public class WPS_attribute_lang
    {
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 0)]
        public int id_attribute { get; set; }
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 1)]
        public short id_lang { get; set; }
        public int WPS_id_attribute { get; set; }
        public int WPS_id_lang { get; set; }
        /// <summary>
        /// Names longer than 128 characters fail EF validation on SaveChanges.
        /// </summary>
        [StringLength(128)]
        public string name { get; set; }
    }
}
