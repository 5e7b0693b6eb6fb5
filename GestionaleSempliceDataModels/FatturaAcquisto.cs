/*
 * Maps FatturaAcquisto: a row with a number, a protocol, a date, amounts, a supplier id and
 * payment amounts. It has a self-relation through a single FatturaAcquisto2 and a collection
 * FatturaAcquisto1 of the same type. It also holds MovimentoMagazzino, Pagamento and
 * ProdottoFatturaAcquisto collections.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("FatturaAcquisto")]
    public class FatturaAcquisto
    {
        /// <summary>
        /// All four collections start as empty HashSets, including FatturaAcquisto1. Code can add
        /// related rows to a new invoice without null checks.
        /// </summary>
        public FatturaAcquisto()
        {
            this.FatturaAcquisto1 = new HashSet<FatturaAcquisto>();
            this.MovimentoMagazzino = new HashSet<MovimentoMagazzino>();
            this.Pagamento = new HashSet<Pagamento>();
            this.ProdottoFatturaAcquisto = new HashSet<ProdottoFatturaAcquisto>();
        }
    
        /// <summary>
        /// The key is a long.
        /// </summary>
        [Key]
        public long idFatturaAcquisto { get; set; }
        [StringLength(50)]
        public string numero { get; set; }
        [StringLength(50)]
        public string protocollo { get; set; }
        /// <summary>
        /// Progressivo is a nullable long, while Tipologia is a required byte.
        /// </summary>
        public Nullable<long> Progressivo { get; set; }
        public byte Tipologia { get; set; }
        /// <summary>
        /// data maps to an SQL date column, which holds no time of day.
        /// </summary>
        [Column(TypeName = "date")]
        public Nullable<System.DateTime> data { get; set; }
        /// <summary>
        /// imponibile, imposte and totale are nullable SQL numeric decimals. They are stored
        /// independently, and no code here computes totale from the other two.
        /// </summary>
        [Column(TypeName = "numeric")]
        public Nullable<decimal> imponibile { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> imposte { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> totale { get; set; }
        /// <summary>
        /// idFornitore is a required int, and IdNumDoc is nullable.
        /// </summary>
        public int idFornitore { get; set; }
        public Nullable<short> IdNumDoc { get; set; }
        [StringLength(1000)]
        public string Note { get; set; }
        /// <summary>
        /// id_shop is a required byte.
        /// </summary>
        public byte id_shop { get; set; }
        /// <summary>
        /// ImportoDaSaldare and ImportoSaldato are nullable SQL numeric decimals.
        /// </summary>
        [Column(TypeName = "numeric")]
        public Nullable<decimal> ImportoDaSaldare { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> ImportoSaldato { get; set; }
        /// <summary>
        /// IdFattRelativa is a nullable long and IdIndirizzoSpedizione a nullable int, so either
        /// may be absent.
        /// </summary>
        public Nullable<long> IdFattRelativa { get; set; }
        public Nullable<int> IdIndirizzoSpedizione { get; set; }
    
        public virtual FatturaAcquisto FatturaAcquisto2 { get; set; }
        public virtual IndirizzoFornitore IndirizzoFornitore { get; set; }
        public virtual ICollection<FatturaAcquisto> FatturaAcquisto1 { get; set; }
        public virtual ICollection<MovimentoMagazzino> MovimentoMagazzino { get; set; }
        public virtual ICollection<Pagamento> Pagamento { get; set; }
        public virtual ICollection<ProdottoFatturaAcquisto> ProdottoFatturaAcquisto { get; set; }
    }
}
