/*
 * Pairs an Int16 template id with its template code.
 */
using System;

namespace GSModel.EmailTemplate
{
    public class DTOBasEmailTemplate
    {
        public Int16 Id_Template { get; set; }
        public string CodTemplate { get; set; }

    }
}
