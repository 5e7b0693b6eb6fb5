/*
 * Maps which attributes make up a combination: one row per pair of id_attribute and
 * id_product_attribute, both set by the application.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("WPS_product_attribute_combination")]
    public class WPS_product_attribute_combination
    {
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 0)]
        public int id_attribute { get; set; }
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 1)]
        public int id_product_attribute { get; set; }
        /// <summary>
        /// The WPS_ ids are kept beside the local key parts.
        /// </summary>
        public int WPS_id_attribute { get; set; }
        public int WPS_id_product_attribute { get; set; }
    }
}
