/*
 * Maps a category-to-product link keyed by id_category and id_product, with the matching WPS_ ids
 * and a position number.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("WPS_category_product")]
    public class WPS_category_product
    {
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 0)]
        public int id_category { get; set; }
        /// <summary>
        /// id_product is a long here, as it is in the other WPS_ product tables.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 1)]
        public long id_product { get; set; }
        public int WPS_id_category { get; set; }
        public long WPS_id_product { get; set; }
        public int position { get; set; }
    }
}
