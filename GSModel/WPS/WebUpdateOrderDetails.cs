/*
 * One order line held in the WebUpdateOrderDetails list of WebUpdateOrder: product and combination
 * ids, name, quantity, and unit and total prices without and with tax.
 */
namespace GSModel.WPS
{
    public class WebUpdateOrderDetails
    {
        public int ProductId { get; set; }
        public int ProductattributeId { get; set; }
        public string Name { get; set; }
        public decimal Quantity { get; set; }
        public decimal UnitPriceTaxExl { get; set; }
        public decimal UnitPriceTaxInc { get; set; }
        public decimal TotalPriceTaxExl { get; set; }
        public decimal TotalPriceTaxInc { get; set; }
    }
}
