/*
 * Maps Bas_EmailTemplate: a short Id_Template and a CodTemplate of up to 50 characters. It also
 * holds its per-language rows in Bas_EmailTemplateLang and the Bas_StatoOrdineImport rows that
 * point to it.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_EmailTemplate")]
    public class Bas_EmailTemplate
    {
        /// <summary>
        /// Both collections start as empty HashSets, so a new template can take related rows
        /// without null checks.
        /// </summary>
        public Bas_EmailTemplate()
        {
            this.Bas_EmailTemplateLang = new HashSet<Bas_EmailTemplateLang>();
            this.Bas_StatoOrdineImport = new HashSet<Bas_StatoOrdineImport>();
        }
    
        [Key]
        public short Id_Template { get; set; }
        [StringLength(50)]
        public string CodTemplate { get; set; }
    
        public virtual ICollection<Bas_EmailTemplateLang> Bas_EmailTemplateLang { get; set; }
        public virtual ICollection<Bas_StatoOrdineImport> Bas_StatoOrdineImport { get; set; }
    }
}
