/*
 * Maps one product line of a Bas_GruppiFatturazione. It holds the group and product ids plus qta,
 * prezzo, iva and an optional sconto.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Bas_GruppiFatturazioneProdotti")]
    public class Bas_GruppiFatturazioneProdotti
    {
        [Key]
        public int IdGruppoFatDet { get; set; }
        public int IdGruppoFat { get; set; }
        public long idProdotto { get; set; }
        /// <summary>
        /// The four amounts map to SQL numeric columns as decimals, so values keep exact decimal
        /// digits. Only sconto may be null.
        /// </summary>
        [Column(TypeName = "numeric")]
        public decimal qta { get; set; }
        [Column(TypeName = "numeric")]
        public decimal prezzo { get; set; }
        [Column(TypeName = "numeric")]
        public decimal iva { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> sconto { get; set; }
    
        /// <summary>
        /// These are virtual navigations to the owning group and to the Prodotto named by
        /// idProdotto.
        /// </summary>
        public virtual Bas_GruppiFatturazione Bas_GruppiFatturazione { get; set; }
        public virtual Prodotto Prodotto { get; set; }
    }
}
