/*
 * Groups the program's enumerations as nested types of one class, so they are written as
 * Enum.TipoAzione and so on; in namespace GSModel and its child namespaces, the name Enum resolves
 * to this class rather than to System.Enum.
 */
using System;



namespace GSModel
{
    public class Enum
    {
        public Enum()
        {

        }

        /// <summary>
        /// Values jump from 7 to 10, so 8 and 9 have no named member, although a cast from 8 still
        /// gives a TipologiaDocumenti value.
        /// </summary>
        public enum TipologiaDocumenti 
        {
            FatturadiVendita = 1,
            NotadiCredito = 2,
            Preventivo = 3,
            FatturaAcquisto = 4,
            ResoFornitore = 5,
            DocumentodiTrasporto = 6,
            Ordine = 7,
            RicevutaFiscale = 10
        }

        public enum SottoTipoFattura 
        {
            Immediata = 1,
            Accompagnatoria = 2,
            Differita = 3,
            Acconto = 4
        }

        /// <summary>
        /// Byte-backed, so its values fit the Byte IdTipoAzione fields of the action models.
        /// </summary>
        public enum TipoAzione : Byte
        {
           Promemoria = 1,
           Email = 2,
           Sms = 3
        }

        public enum EnumIdTipoGridControl 
        {
            EleOrdini = 1,
            EleDDT = 2,
            EleProdotti = 3,
            ElePagamentiDettaglio = 5,
            EleDocAttivi = 6,
            CercaProdotti = 7,
            EleDocPassivi = 8,
            ElencoClienti = 9,
            ElencoNoteFattureInCloud = 10,
            RepStoricoSpedizioni = 11,
            CercaProdottiMultiCheck = 12,
            RepSpedizioni = 13
        }

        public enum TipoIndirizzo : Byte
        {
            Fatturazione = 1,
            Spedizione = 2
        }

        public enum StatoOrdinePrestaShop : Int16
        {
            Spedito = 4,
            Annullato = 6
        }

        public enum CategoriaProdotti
        {
            Miele = 10
        }


        public enum TipoProdotto :Byte
        {
            Prodotto = 0,
            Corrieri = 3

        }
    }
}
