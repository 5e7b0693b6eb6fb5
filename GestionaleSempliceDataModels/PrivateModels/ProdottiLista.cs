/*
 * Product row for lists; prezzo, CostoAcquisto and sconto are nullable and can be missing, while
 * tassoIva and tassoIvaAcquisto always have a value, zero by default, and FlgMovMagazzino is a
 * byte flag.
 */
namespace GestionaleSempliceDataModels.PrivateModels
{
    public  class ProdottiLista
    {
        public long idProdotto { get; set; }
        public string nome { get; set; }
        public decimal? prezzo { get; set; }
        public decimal? CostoAcquisto { get; set; }
        public decimal tassoIva { get; set; }
        public decimal tassoIvaAcquisto { get; set; }
        public decimal? sconto { get; set; }
        public byte FlgMovMagazzino { get; set; }
        public string Siglamisura { get; set; }
        public string Riferimento { get; set; }

        

    }
}
