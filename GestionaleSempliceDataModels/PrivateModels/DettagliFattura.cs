/*
 * Plain property bag for one detail row; idProdotto, sconto and idMisura are nullable so they can
 * stay unset, while the other numeric fields default to zero when not assigned.
 */
namespace GestionaleSempliceDataModels.PrivateModels
{
    public class DettagliFattura
    {


        public int idDettaglioFattura { get; set; }
        public long? idProdotto { get; set; }
        public string nome { get; set; }
        public int idtipo { get; set; }
        public decimal qta { get; set; }
        public decimal iva { get; set; }
        public decimal prezzo { get; set; }
        public decimal? sconto { get; set; }
        public short idtipologiaRows { get; set; }
        public long idOrdineCollegato { get; set; }
        public string Riferimento { get; set; }
        public short? idMisura { get; set; }


    }
}
