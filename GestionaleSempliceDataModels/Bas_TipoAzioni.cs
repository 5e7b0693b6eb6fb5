/*
 * Maps Bas_TipoAzioni: a byte-keyed type with a description of up to 50 characters.
 * Bas_EmailTemplateLang and Dat_Azioni rows refer to it.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_TipoAzioni")]
    public class Bas_TipoAzioni
    {
        /// <summary>
        /// Both collections start as empty HashSets, so a new type needs no null checks before
        /// related rows are added.
        /// </summary>
        public Bas_TipoAzioni()
        {
            this.Bas_EmailTemplateLang = new HashSet<Bas_EmailTemplateLang>();
            this.Dat_Azioni = new HashSet<Dat_Azioni>();
        }
    
        [Key]
        public byte IdTipoAzione { get; set; }
        [StringLength(50)]
        public string DesTipoAzione { get; set; }
    
        public virtual ICollection<Bas_EmailTemplateLang> Bas_EmailTemplateLang { get; set; }
        public virtual ICollection<Dat_Azioni> Dat_Azioni { get; set; }
    }
}
