/*
 * Holds the data of one action as a plain set of settable properties, with no logic or checks of
 * its own.
 */
using System;


namespace GSModel.Azioni
{
    public class AzioneSend
    {
        public int IdAzione { get; set; }
        public byte IdTipoAzione { get; set; }

        public string  TestoAzione { get; set; }
        public string OggettoAzione { get; set; }

        public DateTime DataAzione { get; set; }

        public string Cellulare { get; set; }

        public string Email { get; set; }

        /// <summary>
        /// Nullable, unlike DataAzione, so an action can be held without this date.
        /// </summary>
        public DateTime? DataEvasione { get; set; }

        public DateTime? DataPreCarico { get; set; }

        public Int16? IdAccountEmail { get; set; }

        public string DesEsitoAzione { get; set; }

    }
}
