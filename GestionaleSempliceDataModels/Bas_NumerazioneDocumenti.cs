/*
 * Maps Bas_NumerazioneDocumenti: a NameNumDoc of up to 50 characters, a required short IdTipoDoc
 * with its Bas_TipologiaDocumento navigation, and a byte FlgAttivo flag.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_NumerazioneDocumenti")]
    public class Bas_NumerazioneDocumenti
    {
        [Key]
        public short IdNumDoc { get; set; }
        [StringLength(50)]
        public string NameNumDoc { get; set; }
        public short IdTipoDoc { get; set; }
        public byte FlgAttivo { get; set; }
    
        public virtual Bas_TipologiaDocumento Bas_TipologiaDocumento { get; set; }
    }
}
