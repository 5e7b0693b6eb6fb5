namespace PlugingImportPrestaShop
{
    /// <summary>
    /// A product combination as the shop sends it (list 10). Sincronizza copies every property of
    /// WPS_product_attribute but id_product and id_product_attribute from here by name, so the two
    /// must keep the same names and types; available_date arrives as text and is parsed there.
    /// </summary>
    public class WEBProductAttribute
    {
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
        public int? low_stock_threshold { get; set; }
        public byte low_stock_alert { get; set; }
        public byte? default_on { get; set; }
        public int minimal_quantity { get; set; }
        public string available_date { get; set; }
        public int? WPS_id_product_attribute { get; set; }
        public int? WPS_id_product { get; set; }
    }
}
