/*
 * Describes one file attached to an action: key, path, owning IdAzione and a nullable upload date.
 */
using System;

namespace GSModel.Azioni
{
    public class DTODatAllegatiAzione
    {
        /// <summary>
        /// Valore Chiave
        /// </summary>
        public Int32 IdAllegato { get; set; }

        public string Percorso { get; set; }

        public Int32 IdAzione { get; set; }

        public DateTime? DataCaricamento { get; set; }

    }
}
