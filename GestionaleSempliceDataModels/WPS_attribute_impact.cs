/*
 * Maps a weight and a price for a pair of id_product and id_attribute; the int key is separate, so
 * the key alone does not stop two rows for the same pair.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("WPS_attribute_impact")]
    public class WPS_attribute_impact
    {
        [Key]
        public int id_attribute_impact { get; set; }
        public long id_product { get; set; }
        public int id_attribute { get; set; }
        public decimal weight { get; set; }
        public decimal price { get; set; }
    }
}
