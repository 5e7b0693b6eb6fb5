namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("ProdottoOrdine")]
    public class ProdottoOrdine
    {
        public ProdottoOrdine()
        {
            // A new line starts with an empty set of stock movements, so movements can be added
            // without a null check.
            this.MovimentoMagazzino = new HashSet<MovimentoMagazzino>();
        }
    
        [Key]
        public int IdProdOrdine { get; set; }
        /// <summary>
        /// idOrdine is a long, while this row's own key is an int.
        /// </summary>
        public long idOrdine { get; set; }
        public Nullable<long> idProdotto { get; set; }
        [StringLength(1000)]
        public string nome { get; set; }
        [StringLength(100)]
        public string riferimento { get; set; }
        [StringLength(50)]
        public string ean { get; set; }
        /// <summary>
        /// All money and quantity fields are nullable and use SQL numeric columns; any of them may
        /// be empty on a saved line.
        /// </summary>
        [Column(TypeName = "numeric")]
        public Nullable<decimal> qta { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> prezzo { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> PrezzoLordo { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> sconto { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> raee { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> iva { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> detraibile { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> Imponibile { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> Lordo { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> ImportoSconto { get; set; }
        [StringLength(50)]
        public string lotto { get; set; }
        /// <summary>
        /// Date columns keep no time of day, so only the date part of these values is stored.
        /// </summary>
        [Column(TypeName = "date")]
        public Nullable<System.DateTime> scadenza { get; set; }
        public Nullable<long> IdDDT { get; set; }
        public Nullable<short> IdTipologiaRow { get; set; }
        public Nullable<long> IdFatturaDacconto { get; set; }
        public Nullable<int> IdProdOrdineCollegato { get; set; }
        /// <summary>
        /// At most 5 characters; RepoProdotti.getUnitadiMisura gives the linked unit's sigla, else
        /// the product's own unit text, else "".
        /// </summary>
        [StringLength(5)]
        public string SiglaMisura { get; set; }
        [StringLength(100)]
        public string CodProdFornitore { get; set; }
        [StringLength(100)]
        public string CodRifFornitore { get; set; }
        [StringLength(1000)]
        public string Note { get; set; }
        [StringLength(500)]
        public string ConformitaRecesso { get; set; }
        /// <summary>
        /// Not nullable; RepoProdotti.getProdottoListe treats only an attribute id above 0 as a
        /// product combination, whose price impact it adds and whose reference it uses.
        /// </summary>
        public int Id_Product_Attribute { get; set; }
        public byte FlgOrdineOnline { get; set; }
        [Column(TypeName = "date")]
        public Nullable<System.DateTime> DataSca { get; set; }
        [Column(TypeName = "date")]
        public Nullable<System.DateTime> DataRit { get; set; }
        [Column(TypeName = "date")]
        public Nullable<System.DateTime> DataEva { get; set; }
        [Column(TypeName = "date")]
        public Nullable<System.DateTime> DataCon { get; set; }
        [Column(TypeName = "date")]
        public Nullable<System.DateTime> DataDis { get; set; }
    
        public virtual Ordine Ordine { get; set; }
        public virtual Ordine Ordine1 { get; set; }
        public virtual Ordine Ordine2 { get; set; }
        public virtual Prodotto Prodotto { get; set; }
        /// <summary>
        /// RepoTipoMovimentiMagazzino.ListaMovCarico offers only the movement types with segno
        /// true, the stock-in ones.
        /// </summary>
        public virtual ICollection<MovimentoMagazzino> MovimentoMagazzino { get; set; }
    }
}
