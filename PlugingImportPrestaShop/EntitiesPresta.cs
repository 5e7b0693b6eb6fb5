/*
 * Plain data classes that carry web-shop rows into the importer: orders, their product lines, cart
 * rules, order messages, key/value pairs and document numbering. None of them has logic, and other
 * code fills each one through its auto-properties. Most numeric values, such as prices,
 * quantities, tax rates and ids, are held as strings. Whoever reads them must therefore parse them
 * and decide what an empty or null value means.
 */
using System.Collections.Generic;
using System.Data.Entity;
using System.Data.Entity.ModelConfiguration.Conventions;

namespace PlugingImportPrestaShop
{
    /// <summary>
    /// One cart rule applied to an order. value stays a string, and is_fee is an int rather than a
    /// bool, so how a nonzero value is read is left to the caller.
    /// </summary>
    public class WEBCartRule
    {

        public string value { get; set; }
        public string name { get; set; }
        public int is_fee { get; set; }
    }
    /// <summary>
    /// A message attached to a web order. It is keyed by the order's integer id, unlike
    /// WebOrder.id_order, which is a string. Data is also kept as text.
    /// </summary>
    public class WebOrderMessage
    {
        public int WebIdOrder { get; set; }
        public string Data { get; set; }
        public string Message { get; set; }
    }
    /// <summary>
    /// A product line of an order. Its properties match WebProductOrder one for one, and
    /// WebProductOrder adds only IdCategoria.
    /// </summary>
    public class WebProduct
    {

        public string OrderDiscount { get; set; }
        public string Product_name { get; set; }
        public string ProuctNameDetaial { get; set; }
        public string product_attribute_id { get; set; }
        /// <summary>
        /// Nullable, so a line can arrive with no manufacturer id at all instead of a zero.
        /// </summary>
        public int? idProduttore { get; set; }
        public string product_reference { get; set; }
        public string product_price { get; set; }
        public string tax_rate { get; set; }
        public string NameTax { get; set; }
        public string RifFornitoreDetail { get; set; }
        public string product_id { get; set; }
        public string product_quantity { get; set; }
        public string reduction_amount_tax_excl { get; set; }
        public string reduction_percent { get; set; }
        public string unit_price_tax_excl { get; set; }
        public string available_now { get; set; }
    }

    /// <summary>
    /// One order flattened into a single row. It holds the order header, customer, carrier, invoice
    /// address and delivery address, which are told apart by the C, CAR, AI and AD prefixes.
    /// </summary>
    public class WebOrder
    {

        // ORDERS
        public string cod_extra { get; set; }
        public string id_order { get; set; }
        public string OrderStatus { get; set; }
        public string OrderModule { get; set; }
        public string OrderIdCart { get; set; }
        public string id_lang { get; set; }
        public string date_add { get; set; }
        public string total_paid { get; set; }
        public string payment { get; set; }

        // ORDERS CUSTUMER
        public string Clastname { get; set; }
        public string Cfirstname { get; set; }
        public string Cemail { get; set; }
        public string Cnote { get; set; }
        public string Cbirthday { get; set; }

        //CARRIER
        public string CARname { get; set; }
        public string carrier_tax_rate { get; set; }
        public string total_shipping { get; set; }
        //CARRIER
        //ADDRESS_INVOICE
        public string AIaddress1 { get; set; }
        public string AIaddress2 { get; set; }
        public string AIcompany { get; set; }
        public string AIdni { get; set; }
        public string AIvat_number { get; set; }
        public string AIlastname { get; set; }
        public string AIfirstname { get; set; }
        public string AIphone { get; set; }
        public string AIphone_mobile { get; set; }
        public string AICOUNTRYname { get; set; }
        public string AICOUNTRYisocode { get; set; }
        public string AIcity { get; set; }
        public string AISTATEisocode { get; set; }
        public string AIpostcode { get; set; }
        public string id_address_invoice { get; set; }
        public string id_address_delivery { get; set; }
        //ADDRESS_INVOICE


        //ADDRESS_DELIVERY
        public string ADaddress1 { get; set; }
        public string ADcompany { get; set; }
        public string ADdni { get; set; }
        public string ADvat_number { get; set; }
        public string ADlastname { get; set; }
        public string ADfirstname { get; set; }
        public string ADphone { get; set; }
        public string ADphone_mobile { get; set; }
        public string ADCOUNTRYname { get; set; }
        public string ADcity { get; set; }
        public string ADSTATEisocode { get; set; }
        public string ADCOUNTRYisocode { get; set; }
        public string ADpostcode { get; set; }
        //ADDRESS_DELIVERY
        public string id_shop { get; set; }
        //ORDERS
        public byte FlgSaldato { get; set; }
        public string RiferimentoWeb { get; set; }
    }

    /// <summary>
    /// It has the same simple name as System.Collections.Generic.KeyValuePair, which is imported
    /// above. That type is generic, so the bare name KeyValuePair used in this namespace means this
    /// class.
    /// </summary>
    public class KeyValuePair
    {
        public string key { get; set; }
        public string value { get; set; }
    }
    /// <summary>
    /// It has the same fields as WebProduct plus IdCategoria. The two are separate classes, so a
    /// value of one cannot be passed where the other is expected without copying its fields.
    /// </summary>
    public class WebProductOrder
    {

        public string OrderDiscount { get; set; }
        public string Product_name { get; set; }
        public string ProuctNameDetaial { get; set; }
        public string product_attribute_id { get; set; }
        public int? idProduttore { get; set; }
        public string product_reference { get; set; }
        public string product_price { get; set; }
        public string tax_rate { get; set; }
        public string NameTax { get; set; }
        public string RifFornitoreDetail { get; set; }
        public string product_id { get; set; }
        public string product_quantity { get; set; }
        public string reduction_amount_tax_excl { get; set; }
        public string reduction_percent { get; set; }
        public string unit_price_tax_excl { get; set; }
        public string available_now { get; set; }
        public string IdCategoria { get; set; }
    }
    /// <summary>
    /// Internal, so only this assembly can use it. It pairs a language id with a document numbering
    /// id and name, and both ids are short.
    /// </summary>
    internal class NumerazioneDocumenti
    {
        public short Id_lang { get; set; }
        public short IdNumDoc { get; set; }
        public string NameNumDoc { get; set; }
    }
}
