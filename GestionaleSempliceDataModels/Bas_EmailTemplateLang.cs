/*
 * Maps Bas_EmailTemplateLang. Each row holds an Oggetto of up to 255 characters and an uncapped
 * Testo for a given Id_Template, Id_Lang and Id_TipoAzione.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_EmailTemplateLang")]
    public class Bas_EmailTemplateLang
    {
        /// <summary>
        /// The key is Id_TemplateLang alone. The other three ids are plain columns, each with its
        /// navigation below.
        /// </summary>
        [Key]
        public short Id_TemplateLang { get; set; }
        public short Id_Template { get; set; }
        public short Id_Lang { get; set; }
        public byte Id_TipoAzione { get; set; }
        [StringLength(255)]
        public string Oggetto { get; set; }
        public string Testo { get; set; }
    
        public virtual Bas_EmailTemplate Bas_EmailTemplate { get; set; }
        public virtual Bas_Lang Bas_Lang { get; set; }
        public virtual Bas_TipoAzioni Bas_TipoAzioni { get; set; }
    }
}
