/*
 * Holds one product row of a paged product list, with combination, stock, codes, category, cost
 * and price; intTotalHits carries a hit total on each row.
 */
using System;

namespace GSModel.Prodotti
{
    public class DTOListaProdotti
    {
        public Int32 intTotalHits { get; set; }
        public long idProdotto { get; set; }
        public byte tipologia { get; set; }
        public int id_product_attribute { get; set; }
        public int Quantity { get; set; }
        public string Nome { get; set; }
        public string Combinazione { get; set; }
        public string riferimento { get; set; }
        public string ean { get; set; }
        public string Descrizione { get; set; }
        public string categoria { get; set; }
        public decimal CostoAcquisto { get; set; }
        
        public decimal CostoAcquistoii { get; set; }

        public decimal prezzo { get; set; }

        public decimal prezzoii { get; set; }

        /// <summary>
        /// A plain decimal, so a row without a markup shows 0 rather than null.
        /// </summary>
        public decimal PercRicarico { get; set; }
    }
}
