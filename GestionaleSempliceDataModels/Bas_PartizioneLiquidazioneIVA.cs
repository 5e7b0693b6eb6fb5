/*
 * Maps Bas_PartizioneLiquidazioneIVA: a byte-keyed row with a description and IniPeriodo and
 * FinePeriodo strings of up to 5 characters each. It also holds the Dat_LiquidazioneIVA rows that
 * refer to it.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_PartizioneLiquidazioneIVA")]
    public class Bas_PartizioneLiquidazioneIVA
    {
        /// <summary>
        /// Starts the collection empty rather than null.
        /// </summary>
        public Bas_PartizioneLiquidazioneIVA()
        {
            this.Dat_LiquidazioneIVA = new HashSet<Dat_LiquidazioneIVA>();
        }
    
        /// <summary>
        /// A byte key allows at most 256 distinct rows, with ids 0 to 255.
        /// </summary>
        [Key]
        public byte IdPartLiqIva { get; set; }
        [StringLength(100)]
        public string DesPartLiqIva { get; set; }
        [StringLength(5)]
        public string IniPeriodo { get; set; }
        [StringLength(5)]
        public string FinePeriodo { get; set; }
    
        public virtual ICollection<Dat_LiquidazioneIVA> Dat_LiquidazioneIVA { get; set; }
    }
}
