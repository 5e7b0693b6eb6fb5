using System;

namespace GSModel.Ordini
{
    /// <summary>
    /// Per-status rules applied when importing orders in that status.
    /// </summary>
    public class DTOBasStatoOrdineImport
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
        /// Flag per inviare sms in fase di import
        /// </summary>
        public bool Flg_SendSms { get; set; }
        /// <summary>
        /// EmailTemplate di Default
        /// </summary>
        public Int16? Id_EmailTemplate { get; set; }

        /// <summary>
        /// Se true visibile in vissuto ordini
        /// </summary>
        public bool Flg_VissuOrdini { get; set; }
    }
}
