/*
 * Maps Bas_LayoutStampa: a named layout with notes of up to 500 characters. It is tied to a
 * required IdTipoDoc and an optional IdTipoFattura, and its element rows are held in
 * Dat_LayoutStampa.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_LayoutStampa")]
    public class Bas_LayoutStampa
    {
        /// <summary>
        /// Starts Dat_LayoutStampa as an empty HashSet, so elements can be added to a new layout
        /// directly.
        /// </summary>
        public Bas_LayoutStampa()
        {
            this.Dat_LayoutStampa = new HashSet<Dat_LayoutStampa>();
        }
    
        [Key]
        public int IdLayout { get; set; }
        [StringLength(100)]
        public string Nome { get; set; }
        [StringLength(500)]
        public string Note { get; set; }
        /// <summary>
        /// IdTipoFattura is a nullable byte, so a layout may have no Bas_SottoTipoFattura.
        /// IdTipoDoc is always required.
        /// </summary>
        public Nullable<byte> IdTipoFattura { get; set; }
        public short IdTipoDoc { get; set; }
        public byte FlgPredefinito { get; set; }
    
        public virtual Bas_SottoTipoFattura Bas_SottoTipoFattura { get; set; }
        public virtual Bas_TipologiaDocumento Bas_TipologiaDocumento { get; set; }
        public virtual ICollection<Dat_LayoutStampa> Dat_LayoutStampa { get; set; }
    }
}
