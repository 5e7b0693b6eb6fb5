/*
 * Maps a stock quantity for one id_product and id_product_attribute in one shop; the int key is
 * separate, so no key keeps that combination unique.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("WPS_stock_available")]
    public class WPS_stock_available
    {
        [Key]
        public int id_stock_available { get; set; }
        public int WPS_id_stock_available { get; set; }
        public long id_product { get; set; }
        public int id_product_attribute { get; set; }
        public byte id_shop { get; set; }
        public int quantity { get; set; }
    }
}
