/*
 * Holds one rule for a product combination over a date_from to date_to range, with quantity, an
 * updown byte, a percentage and a price; here the WPS_ ids are not nullable.
 */
using System;

namespace GSModel.WPS
{
    public class DTOWPSiadvancedshipping
    {
        public int Id_iadvancedshipping { get; set; }
        public long id_product { get; set; }
        public int id_product_attribute { get; set; }
        public DateTime date_from { get; set; }
        public DateTime date_to { get; set; }
        public int quantity { get; set; }
        public byte updown { get; set; }
        public decimal percentage { get; set; }
        public decimal price { get; set; }
        public Int32 WPS_id_product_attribute { get; set; }
        public Int32 WPS_id_product { get; set; }
    }
}
