using System;

namespace GSModel.Utenti
{
    /// <summary>
    /// User record; Attivo is a text form alongside the byte FlgAttivo flag.
    /// </summary>
    public class DTOUtente
    {
        /// <summary>
        ///  Id Utente
        /// </summary>
        public Int16 IdUtente { get; set; }
        /// <summary>
        /// Utente per esteso
        /// </summary>
        public string Utente { get; set; }
        /// <summary>
        /// Password di accesso
        /// </summary>
        public string Password { get; set; }
        /// <summary>
        /// Flag di attivo
        /// </summary>
        public Byte FlgAttivo { get; set; }
        /// <summary>
        /// Flag di attivo
        /// </summary>
        public string Attivo { get; set; }
        /// <summary>
        /// Valido per i controlli di validazione
        /// </summary>
        public bool IsValid { get; set; }
    }
}
