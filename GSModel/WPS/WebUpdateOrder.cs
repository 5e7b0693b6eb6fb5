using System;
using System.Collections.Generic;

namespace GSModel.WPS
{
    /// <summary>
    /// Order update payload; carries header totals and the line list together.
    /// </summary>
    public class WebUpdateOrder : WebBaseCall
    {
        public int IdOrder { get; set; }
        public Int16 IdStatus { get; set; }
        public string DeleteString { get; set; }
        /// <summary>
        /// Totale spedizione senza iva
        /// </summary>
        public decimal TotalShippingTaxExl { get; set; }
        /// <summary>
        /// Totale spedizione con iva
        /// </summary>
        public decimal TotalShippingTaxInc { get; set; }
        /// <summary>
        ///  Totale documento
        /// </summary>
        public decimal TotalPaid { get; set; }
        /// <summary>
        ///  Totale imponibile prodotti
        /// </summary>
        public decimal TotalProducts { get; set; }
        public string Carrier { get; set; }
        /// <summary>
        /// May be null or empty; consumers must handle an order with no lines.
        /// </summary>
        public List<WebUpdateOrderDetails> WebUpdateOrderDetails { get; set; }

    }
}
