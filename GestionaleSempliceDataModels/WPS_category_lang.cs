/*
 * Maps a category's texts for one shop and one language, under a three-part key of id_category,
 * id_shop and id_lang, with name, description, link_rewrite and meta_ fields.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("WPS_category_lang")]
    public class WPS_category_lang
    {
        /// <summary>
        /// Column Order 0 to 2 fixes the order of the key parts, which is the order DbSet.Find
        /// takes the values in.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 0)]
        public int id_category { get; set; }
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 1)]
        public byte id_shop { get; set; }
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 2)]
        public short id_lang { get; set; }
        public int WPS_id_category { get; set; }
        public int WPS_id_shop { get; set; }
        public int WPS_id_lang { get; set; }
        [StringLength(128)]
        public string name { get; set; }
        /// <summary>
        /// description has no StringLength, so EF does not check its length.
        /// </summary>
        public string description { get; set; }
        [StringLength(128)]
        public string link_rewrite { get; set; }
        [StringLength(255)]
        public string meta_title { get; set; }
        [StringLength(255)]
        public string meta_keywords { get; set; }
        [StringLength(512)]
        public string meta_description { get; set; }
    }
}
