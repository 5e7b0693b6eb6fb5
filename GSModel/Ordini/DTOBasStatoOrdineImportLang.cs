/*
 * Gives the description text for one Int16 order import state id.
 */
using System;

namespace GSModel.Ordini
{
    public class DTOBasStatoOrdineImportLang
    {

        /// <summary>
        ///  Stato Ordine Import
        /// </summary>
        public Int16 IdStOrdineImport { get; set; }
        public string DesStOrdineImport { get; set; }
    }
}
