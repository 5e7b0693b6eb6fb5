/*
 * Holds one language version of an email template, keyed by Id_Template and Id_Lang, with subject,
 * body and action type.
 */
using System;

namespace GSModel.EmailTemplate
{
    public class DTOBasEmailTemplateLang
    {
        public Int16 Id_TemplateLang { get; set; }
        public Int16 Id_Template { get; set; }
        public Int16 Id_Lang { get; set; }
        public string Des_Lang { get; set; }
        public string Des_Azione { get; set; }
        public byte Id_TipoAzione { get; set; }
        public string Oggetto { get; set; }
        public string Testo { get; set; }

    }
}
