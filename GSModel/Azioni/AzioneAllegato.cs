using System;

namespace GSModel.Azioni
{
    /// <summary>
    /// Attachment path with its id.
    /// </summary>
    public class AzioneAllegato
    {
        /// <summary>
        /// Id Allegato
        /// </summary>
        public Int32 IdAllegato { get; set; }

        /// <summary>
        /// Percorso file
        /// </summary>
        public string Percorso { get; set; }
    }
}
