/*
 * Maps one payment row that may point to an Ordine, a FatturaAcquisto or both, since both ids are
 * nullable, together with a TipoPagamento.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Pagamento")]
    public class Pagamento
    {
        [Key]
        public long idPagamento { get; set; }
        /// <summary>
        /// data is a SQL date, so any time of day is dropped.
        /// </summary>
        [Column(TypeName = "date")]
        public Nullable<System.DateTime> data { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> importo { get; set; }
        public Nullable<int> idTipoPagamento { get; set; }
        [StringLength(255)]
        public string note { get; set; }
        public Nullable<long> idOrdine { get; set; }
        public Nullable<long> idFatturaAcquisto { get; set; }
        public Nullable<byte> saldato { get; set; }
        public byte FlgAcconto { get; set; }
        public byte id_shop { get; set; }
        /// <summary>
        /// softdeleted is a non-null bool, and rows marked with it are still returned unless a
        /// query filters on it.
        /// </summary>
        public bool softdeleted { get; set; }
    
        public virtual FatturaAcquisto FatturaAcquisto { get; set; }
        public virtual Ordine Ordine { get; set; }
        public virtual TipoPagamento TipoPagamento { get; set; }
    }
}
