/*
 * Maps one line of a FatturaAcquisto: a Prodotto or a Bas_ContoSpese with qta, prezzo and iva,
 * plus the MovimentoMagazzino rows that refer to the line.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("ProdottoFatturaAcquisto")]
    public class ProdottoFatturaAcquisto
    {
        /// <summary>
        /// Starts the movement collection empty so movements can be added to a new line before it
        /// is saved.
        /// </summary>
        public ProdottoFatturaAcquisto()
        {
            this.MovimentoMagazzino = new HashSet<MovimentoMagazzino>();
        }
    
        [Key]
        public int IdFAProdotto { get; set; }
        /// <summary>
        /// idFatturaAcquisto is non-null, so every line must belong to an invoice, while idProdotto
        /// may be null.
        /// </summary>
        public long idFatturaAcquisto { get; set; }
        public Nullable<long> idProdotto { get; set; }
        public Nullable<int> idTipoMovimento { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> qta { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> prezzo { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> iva { get; set; }
        public Nullable<short> IdContoSpese { get; set; }
        public Nullable<int> Id_Product_Attribute { get; set; }
        /// <summary>
        /// Nome allows 1000 characters, so a Prodotto.nome of up to 500 always fits.
        /// </summary>
        [StringLength(1000)]
        public string Nome { get; set; }
        public Nullable<short> IdTipologiaRow { get; set; }
    
        public virtual Bas_ContoSpese Bas_ContoSpese { get; set; }
        public virtual FatturaAcquisto FatturaAcquisto { get; set; }
        public virtual ICollection<MovimentoMagazzino> MovimentoMagazzino { get; set; }
        public virtual Prodotto Prodotto { get; set; }
    }
}
