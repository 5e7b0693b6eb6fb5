/*
 * Holds one product combination with codes, prices, stock, weight and availability;
 * id_product_attribute and id_product are non-nullable, while WPS_id_product_attribute and
 * WPS_id_product hold a second pair of ids that may be null.
 */
using System;


namespace GSModel.WPS
{
    public class DTOWPS_product_attribute
    {

        public int id_product_attribute { get; set; }
        public long id_product { get; set; }
        public string reference { get; set; }
        public string supplier_reference { get; set; }
        public string location { get; set; }
        public string isbn { get; set; }
        public string ean13 { get; set; }
        public string upc { get; set; }
        public decimal wholesale_price { get; set; }
        public decimal price { get; set; }
        public decimal ecotax { get; set; }
        public int quantity { get; set; }
        public decimal weight { get; set; }
        public decimal unit_price_impact { get; set; }
        /// <summary>
        /// low_stock_threshold and default_on are nullable, so null leaves them unset, while
        /// low_stock_alert is a plain byte.
        /// </summary>
        public int? low_stock_threshold { get; set; }
        public byte low_stock_alert { get; set; }
        public byte? default_on { get; set; }
        public int minimal_quantity { get; set; }
        public DateTime? available_date { get; set; }
        public Int32? WPS_id_product_attribute { get; set; }
        public Int32? WPS_id_product { get; set; }
    }
}
