/*
 * Holds one action recipient with name, company name, mobile and email; the IsCliente flag sets
 * how IdDest is to be read.
 */
using System;

namespace GSModel.Azioni
{
    public class DTODestinatariAzioni
    {
        public Int32 IdDest { get; set; }
        public bool IsCliente { get; set; }
        public string Cognome { get; set; }
        public string Nome { get; set; }
        public string RagSoc { get; set; }
        public string Cellulare { get; set; }
        public string Email { get; set; }


    }
}
