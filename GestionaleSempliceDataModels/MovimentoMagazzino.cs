/*
 * Maps one MovimentoMagazzino row: a dated quantity of a product with lot, expiry and prices, plus
 * optional links to a Cliente, a FatturaAcquisto and its line, an Ordine and its line, and a
 * TipoMovimento.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("MovimentoMagazzino")]
    public class MovimentoMagazzino
    {
        [Key]
        public long idMovimento { get; set; }
        /// <summary>
        /// There is no Prodotto navigation here, so the product is reached only through idProdotto.
        /// </summary>
        public Nullable<long> idProdotto { get; set; }
        public Nullable<int> idTipoMovimento { get; set; }
        public System.DateTime data { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> qta { get; set; }
        [StringLength(50)]
        public string lotto { get; set; }
        /// <summary>
        /// scadenza is a SQL date column, so a time set on it, such as 14:30, is not kept.
        /// </summary>
        [Column(TypeName = "date")]
        public Nullable<System.DateTime> scadenza { get; set; }
        [StringLength(140)]
        public string causale { get; set; }
        /// <summary>
        /// segno is a nullable bool here, while the log table uses a byte under the same name.
        /// </summary>
        public Nullable<bool> segno { get; set; }
        public Nullable<int> idCliente { get; set; }
        public Nullable<long> idFornitore { get; set; }
        public Nullable<long> idFatturaAcquisto { get; set; }
        public Nullable<long> idDocumentoVendita { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> prezzoAcquisto { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> prezzoVendita { get; set; }
        public Nullable<int> IdProdOrdine { get; set; }
        public Nullable<int> IdFAProdotto { get; set; }
        /// <summary>
        /// Id_Product_Attribute is required here but nullable on ProdottoFatturaAcquisto, so a null
        /// must be given a value when copied across.
        /// </summary>
        public int Id_Product_Attribute { get; set; }
        [StringLength(500)]
        public string DesMovimento { get; set; }
        public byte id_shop { get; set; }
    
        public virtual Cliente Cliente { get; set; }
        public virtual FatturaAcquisto FatturaAcquisto { get; set; }
        public virtual Ordine Ordine { get; set; }
        public virtual ProdottoFatturaAcquisto ProdottoFatturaAcquisto { get; set; }
        public virtual ProdottoOrdine ProdottoOrdine { get; set; }
        public virtual TipoMovimento TipoMovimento { get; set; }
    }
}
