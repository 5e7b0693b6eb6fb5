/*
 * Holds one order line: product, names and codes, quantity, prices, discount, tax, lot and expiry,
 * with IdDDT, IdFatturaDacconto and IdProdOrdineCollegato links. idOrdine has the same long type
 * as DTOOrdine.idOrdine, and IdProdOrdine is the line's own int key.
 */
using System;

namespace GSModel.Ordini
{
    public class DTOProdottoOrdine
    {
        public long idOrdine { get; set; }
        public long? idProdotto { get; set; }
        public string nome { get; set; }
        public string DesProdottoFattura { get; set; }
        public string riferimento { get; set; }
        public string ean { get; set; }
        public decimal? qta { get; set; }
        public decimal? prezzo { get; set; }
        public decimal? PrezzoLordo { get; set; }
        public decimal? sconto { get; set; }
        public decimal? raee { get; set; }
        public decimal? iva { get; set; }
        public decimal? detraibile { get; set; }
        public string lotto { get; set; }
        /// <summary>
        /// scadenza is a string, not a DateTime, so expiry values are kept as entered.
        /// </summary>
        public string scadenza { get; set; }
        public int IdProdOrdine { get; set; }
        public long? IdDDT { get; set; }
        public Int16? IdTipologiaRow { get; set; }
        public decimal? Imponibile { get; set; }
        public decimal? Lordo { get; set; }
        public Int64? IdFatturaDacconto { get; set; }
        public Int32? IdProdOrdineCollegato { get; set; }
        public string SiglaMisura { get; set; }
        public byte FlgRitAcconto { get; set; }
        public byte FlgFatturato { get; set; }
        public Int32 Id_Product_Attribute { get; set; }

        public byte FlgOrdineOnline { get; set; }

        /// <summary>
        /// Byte, like the Byte-backed Enum.TipoProdotto (0 Prodotto, 3 Corrieri), so a cast
        /// converts between them.
        /// </summary>
        public Byte IdTipoProdotto { get; set; }

        /// <summary>
        /// Valorizzato dalla chiamata WEB procedura componi importo righe ordini
        /// </summary>
        public decimal? ImportoSconto { get; set; }
        public long WPS_id_product { get; set; }

        public string CodRifFornitore { get; set; }

    }
}
