/*
 * Maps a log row of stock movements keyed by IdMovimento, with product, attribute, shop and
 * quantity fields.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    /// <summary>
    /// Has no Table attribute, so the mapping's naming convention decides the table name.
    /// </summary>
    public class Log_MovimentiMagazzino
    {
        [Key]
        public int IdMovimento { get; set; }
        [Column(TypeName = "smalldatetime")]
        public System.DateTime DataMov { get; set; }
        public byte segno { get; set; }
        public long id_product { get; set; }
        public int id_product_attribute { get; set; }
        public byte id_shop { get; set; }
        public byte id_shop_group { get; set; }
        public int quantity { get; set; }
    }
}
