/*
 * Enums nested in a class named Enum. Inside this namespace that name resolves to this class
 * rather than System.Enum.
 */
using System;

namespace GestionaleSempliceDataModels.PrivateModels
{
    public class Enum
    {
        public enum EnumIdTipoGridControl
        {
            /// <summary>
            /// Values have gaps: there is no 2 or 4, so casting 2 gives an unnamed value instead of
            /// an error.
            /// </summary>
            EleOrdini = 1,
            EleProdotti = 3,
            ElePagamentiDettaglio = 5,
            EleDocAttivi = 6,
            CercaProdotti = 7,
            EleDocPassivi = 8

        }

        public enum SottoTipoFattura
        {
            Immediata = 1,
            Accompagnatoria = 2,
            Differita = 3,
            Acconto = 4,
            
        }

        public enum StatoOrdine
        {
            /// <summary>
            /// Numbering starts at 2, so the default value 0 matches no named state.
            /// </summary>
            Confermato = 2,
            ParzialmenteConcluso = 3,
            Concluso = 4,
            Annullato = 5
        }

        /// <summary>
        /// Backed by short, so members cast directly to and from short fields such as IdTipoDoc; 9
        /// is unused.
        /// </summary>
        public enum TipologiaDocumenti : short
        {
            FatturadiVendita = 1,
            NotadiCredito = 2,
            Preventivo = 3,
            FatturaAcquisto = 4,
            ResoFornitore = 5,
            DocumentodiTrasporto = 6,
            Ordine = 7,
            Recesso = 8,
            RicevutaFiscale = 10
        }

        


    }
}
