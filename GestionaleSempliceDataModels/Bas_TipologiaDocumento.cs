/*
 * Maps Bas_TipologiaDocumento: a short key and a description of up to 100 characters. It also
 * holds the Bas_LayoutStampa and Bas_NumerazioneDocumenti rows that refer to it.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_TipologiaDocumento")]
    public class Bas_TipologiaDocumento
    {
        /// <summary>
        /// Both collections start empty rather than null, so layouts and numberings can be added to
        /// a new row directly.
        /// </summary>
        public Bas_TipologiaDocumento()
        {
            this.Bas_LayoutStampa = new HashSet<Bas_LayoutStampa>();
            this.Bas_NumerazioneDocumenti = new HashSet<Bas_NumerazioneDocumenti>();
        }
    
        [Key]
        public short IdTipoDoc { get; set; }
        [StringLength(100)]
        public string DesTipoDoc { get; set; }
    
        public virtual ICollection<Bas_LayoutStampa> Bas_LayoutStampa { get; set; }
        public virtual ICollection<Bas_NumerazioneDocumenti> Bas_NumerazioneDocumenti { get; set; }
    }
}
