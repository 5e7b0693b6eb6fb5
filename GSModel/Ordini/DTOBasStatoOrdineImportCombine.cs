using System;

namespace GSModel.Ordini
{
    /// <summary>
    /// Ritorna gli stati ordini con i template collegati e la des stato ordine
    /// </summary>
    public class DTOBasStatoOrdineImportCombine
    {

        /// <summary>
        ///  Stato Ordine Import
        /// </summary>
        public Int16 IdStOrdineImport { get; set; }
        /// <summary>
        /// Flag di valorizzato per spedire alla chiamata web
        /// </summary>
        public bool Flg_Importa { get; set; }
        /// <summary>
        /// Flag Ordine come pagato
        /// </summary>
        public bool Flg_Pagato { get; set; }
        /// <summary>
        /// Flag ordine come spedito
        /// </summary>
        public bool Flg_Spedito { get; set; }
        /// <summary>
        /// Flag per inviare email in fase di import
        /// </summary>
        public bool Flg_SendEmail { get; set; }
        /// <summary>
        /// EmailTemplate di Default
        /// </summary>
        public Int16? Id_EmailTemplate { get; set; }
        /// <summary>
        /// Localized status description.
        /// </summary>
        public string DesStOrdineImport { get; set; }
        /// <summary>
        /// Non-nullable here, unlike Id_EmailTemplate, so it holds 0 when no template is joined.
        /// </summary>
        public Int16 Id_Template { get; set; }
        public string CodTemplate { get; set; }
    }
}
