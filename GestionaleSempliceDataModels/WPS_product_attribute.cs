/*
 * Maps a product combination: codes, prices, quantity, weight and availability for one id_product.
 * Renaming or retyping a property here has to be matched in WEBProductAttribute, which uses the
 * same names.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("WPS_product_attribute")]
    public class WPS_product_attribute
    {
        /// <summary>
        /// A single int key, filled by the database under EF's convention; the shop-side id is kept
        /// separately in WPS_id_product_attribute.
        /// </summary>
        [Key]
        public int id_product_attribute { get; set; }
        public long id_product { get; set; }
        [StringLength(64)]
        public string reference { get; set; }
        [StringLength(64)]
        public string supplier_reference { get; set; }
        [StringLength(64)]
        public string location { get; set; }
        [StringLength(32)]
        public string isbn { get; set; }
        /// <summary>
        /// ean13 allows up to 13 characters and upc up to 12; longer codes fail validation on
        /// SaveChanges.
        /// </summary>
        [StringLength(13)]
        public string ean13 { get; set; }
        [StringLength(12)]
        public string upc { get; set; }
        public decimal wholesale_price { get; set; }
        public decimal price { get; set; }
        public decimal ecotax { get; set; }
        public int quantity { get; set; }
        public decimal weight { get; set; }
        public decimal unit_price_impact { get; set; }
        public Nullable<int> low_stock_threshold { get; set; }
        public byte low_stock_alert { get; set; }
        public Nullable<byte> default_on { get; set; }
        public int minimal_quantity { get; set; }
        /// <summary>
        /// A date column keeps no time of day.
        /// </summary>
        [Column(TypeName = "date")]
        public Nullable<System.DateTime> available_date { get; set; }
        public Nullable<int> WPS_id_product_attribute { get; set; }
        public Nullable<int> WPS_id_product { get; set; }
    }
}
