/*
 * Holds one email account's server, address, login, default subject and body, and send settings.
 */
using System;

namespace GSModel.TabelleDiBase
{
    public class DTOAccountEmail
    {
        public Int16 IdAccount { get; set; }
        public string DesAccount { get; set; }
        public string Server { get; set; }
        public string Email { get; set; }
        public string Utente { get; set; }
        public string Pwd { get; set; }
        public string Oggetto { get; set; }
        public string Testo { get; set; }
        public bool FlgAbilitaInvio { get; set; }
        /// <summary>
        /// The SSL and copy flags are nullable Bytes, unlike the bool FlgAbilitaInvio, so null
        /// means not set.
        /// </summary>
        public Byte? FlgAbilitaSSL { get; set; }
        public Byte? FlgRiceviCopia { get; set; }


    }
}
