/*
 * Holds the name, subject, body and Byte type of an action being opened.
 */
using System;

namespace GSModel.Azioni
{
    public class DTOOpenAzioni
    {
        public string NomeAzione { get; set; }
        public string Oggetto { get; set; }
        public string Body { get; set; }
        public Byte Tipologia { get; set; }
    }
}
