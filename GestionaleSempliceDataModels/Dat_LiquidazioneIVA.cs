/*
 * Maps Dat_LiquidazioneIVA: one nullable Importo for each combination of year, partition and code,
 * linked to Bas_PartizioneLiquidazioneIVA.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Dat_LiquidazioneIVA")]
    public class Dat_LiquidazioneIVA
    {
        /// <summary>
        /// The key has three parts, in order AnnoPartLiqIva, IdPartLiqIva and CodicePartLiqIva. The
        /// database generates none of them, so all three must be set before insert.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 0)]
        public int AnnoPartLiqIva { get; set; }
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 1)]
        public byte IdPartLiqIva { get; set; }
        [Key]
        [StringLength(10)]
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
        [Column(Order = 2)]
        public string CodicePartLiqIva { get; set; }
        /// <summary>
        /// Importo is a nullable SQL numeric decimal.
        /// </summary>
        [Column(TypeName = "numeric")]
        public Nullable<decimal> Importo { get; set; }
    
        public virtual Bas_PartizioneLiquidazioneIVA Bas_PartizioneLiquidazioneIVA { get; set; }
    }
}
