/*
 * Maps Bas_StatoOrdineImport: a state row with six bool flags and an optional email template. Its
 * per-language descriptions are held in Bas_StatoOrdineImport_Lang.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_StatoOrdineImport")]
    public class Bas_StatoOrdineImport
    {
        /// <summary>
        /// Starts the language collection empty, so descriptions can be added to a new state
        /// directly.
        /// </summary>
        public Bas_StatoOrdineImport()
        {
            this.Bas_StatoOrdineImport_Lang = new HashSet<Bas_StatoOrdineImport_Lang>();
        }
    
        /// <summary>
        /// DatabaseGeneratedOption.None means the inserting code must set IdStOrdineImport; the
        /// database does not generate it.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        public short IdStOrdineImport { get; set; }
        public bool Flg_Importa { get; set; }
        public bool Flg_Pagato { get; set; }
        public bool Flg_Spedito { get; set; }
        public bool Flg_SendEmail { get; set; }
        public bool Flg_SendSms { get; set; }
        public bool Flg_VissuOrdini { get; set; }
        /// <summary>
        /// Id_EmailTemplate is nullable, so a state may have no Bas_EmailTemplate.
        /// </summary>
        public Nullable<short> Id_EmailTemplate { get; set; }
    
        public virtual Bas_EmailTemplate Bas_EmailTemplate { get; set; }
        public virtual ICollection<Bas_StatoOrdineImport_Lang> Bas_StatoOrdineImport_Lang { get; set; }
    }
}
