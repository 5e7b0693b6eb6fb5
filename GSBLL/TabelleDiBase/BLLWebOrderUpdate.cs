/*
 * Builds a WebUpdateOrder that describes one order for updating the web site. It takes header
 * totals from the order and its product lines, adds one detail row per product line, and builds a
 * condition string that names each product and attribute pair. Attribute ids are translated to
 * their web ids through BLLWPS_product_attribute. Numeric values pass through TryParse helpers
 * with 0 given as the default.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GSModel.Ordini;
using GSModel.WPS;
using GestionaleSempliceDataModels;
using GestionaleSempliceDataModels.Service;
using GSBLL.Ordini;
using SupportUtility;

namespace GSBLL.TabelleDiBase
{
    public class BLLWebOrderUpdate
    {
        private BLLOrdini _ordine;
        private BLLProdottoOrdine _prdord;
        private WPS.BLLWPS_product_attribute _prdAtt;

        public BLLWebOrderUpdate()
        {
            _ordine = new BLLOrdini();
            _prdord = new BLLProdottoOrdine();
            _prdAtt = new WPS.BLLWPS_product_attribute();
        }

        /// <summary>
        /// quesyto servizio elabora i dati per popolare l'oggetto web che deve essere eseguito per aggiornare il sito web
        /// </summary>
        /// <param name="idOrder"></param>
        /// <returns></returns>
        public WebUpdateOrder GetOrderUpdateWeb(int idOrder)
        { 
            //primi dati ordine
            var o = _ordine.Get(idOrder);
            //lista prodotti con cui interfacciare
            ICollection<DTOProdottoOrdine> prodottiOrdinati = _prdord.FindAll(f=>f.idOrdine == idOrder && f.idProdotto != null);
            // Lines without a product are left out. Type 3 lines are shipping and type 0 lines are
            // products. Carrier is the first shipping line's name, or null if there is none.
            var web = new WebUpdateOrder(){ 
                //valore preliminari sulla testata
                IdOrder = o.WPS_IdOrdine.TryParse(0),
                IdStatus = o.IdStOrdineImport.TryParse((short)0),
                TotalPaid = o.totale.TryParseDecimal(0),
                Carrier = prodottiOrdinati.Where(f => f.IdTipoProdotto == (byte)GSModel.Enum.TipoProdotto.Corrieri).FirstOrDefault()?.nome,
                TotalProducts = prodottiOrdinati.Where(f => f.IdTipoProdotto == (byte)GSModel.Enum.TipoProdotto.Prodotto).Sum(s=>s.Imponibile).TryParseDecimal(0),
                TotalShippingTaxExl = prodottiOrdinati.Where(f => f.IdTipoProdotto == (byte)GSModel.Enum.TipoProdotto.Corrieri).Sum(s => s.Imponibile).TryParseDecimal(0),
                TotalShippingTaxInc = prodottiOrdinati.Where(f => f.IdTipoProdotto == (byte)GSModel.Enum.TipoProdotto.Corrieri).Sum(s => s.Lordo).TryParseDecimal(0),
            };

            // The list starts empty, so an order with no product lines gets an empty list rather
            // than null.
            web.WebUpdateOrderDetails = new List<WebUpdateOrderDetails>();

            //andiamo a popolare il dettaglio dell ordine
            string wheretemp = "";
            // wheretemp2 is empty for the first term and " OR " after it, so the terms are joined
            // without a leading OR.
            string wheretemp2 = "";
            foreach (var dett in prodottiOrdinati.Where(f => f.IdTipoProdotto == (byte)GSModel.Enum.TipoProdotto.Prodotto))
            {
                int Product_attribute_id = 0;
                // An attribute id of 0 or less means no variant, and 0 is sent as the attribute
                // id.
                if (dett.Id_Product_Attribute > 0)
                {
                     // The local attribute id is replaced by the web site's id for that attribute.
                     Product_attribute_id = _prdAtt.Get(dett.Id_Product_Attribute).WPS_id_product_attribute.TryParse(0); 
                }
                // Single quotes in the product id are doubled for the SQL literal. For example,
                // product 12 with attribute 5 adds " (product_id='12' AND
                // product_attribute_id='5')", and later terms follow an OR.
                wheretemp += " "+wheretemp2+" (product_id='" + Convert.ToString(dett.WPS_id_product).Replace("'", "''") + "' AND product_attribute_id='" + Product_attribute_id + "')";
                wheretemp2 = " OR ";

                // Each product line gives one detail, with quantity and unit and total prices
                // copied with 0 as the fallback.
                web.WebUpdateOrderDetails.Add(new WebUpdateOrderDetails()
                {                
                 ProductId = dett.WPS_id_product.TryParse(0),
                 ProductattributeId= Product_attribute_id,
                 Name = dett.nome,
                 Quantity = dett.qta.TryParseDecimal(0),
                 UnitPriceTaxInc = dett.PrezzoLordo.TryParseDecimal(0),
                 UnitPriceTaxExl = dett.prezzo.TryParseDecimal(0),
                 TotalPriceTaxExl = dett.Imponibile.TryParseDecimal(0),
                 TotalPriceTaxInc = dett.Lordo.TryParseDecimal(0)
                 });
            }

            
            // Wraps the OR chain in parentheses so it can be combined with other conditions. With
            // no product lines, DeleteString stays empty.
            if (!wheretemp.Equals("")) wheretemp = "(" + wheretemp + ")";

            web.DeleteString = wheretemp;

            return web;
        }

    }
}
