/*
 * One price list: Int16 id, description, percentage and a Byte active flag.
 */
using System;

namespace GSModel.Tabelle
{
    public class DTOListino
    {
        public Int16 IdListino { get;set; }
        public string DesListino { get; set; }
        public decimal Percentuale { get; set; }
        public Byte FlgAttivo { get; set; }
    }
}
