/*
 * Maps one product row with its names, codes, price, Iva, measures and supplier links. It also
 * holds the collections of purchase-invoice lines, order lines, price-list prices and billing
 * groups that refer to it. The constructor starts each of those four collections empty, so a new
 * product can take them before it is saved.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Prodotto")]
    public class Prodotto
    {
        public Prodotto()
        {
            this.Bas_GruppiFatturazioneProdotti = new HashSet<Bas_GruppiFatturazioneProdotti>();
            this.ProdottoFatturaAcquisto = new HashSet<ProdottoFatturaAcquisto>();
            this.ProdottoOrdine = new HashSet<ProdottoOrdine>();
            this.ProdottoListino = new HashSet<ProdottoListino>();
        }
    
        [Key]
        public long idProdotto { get; set; }
        [StringLength(500)]
        public string nome { get; set; }
        [StringLength(255)]
        public string descrizione { get; set; }
        [StringLength(100)]
        public string riferimento { get; set; }
        [StringLength(50)]
        public string ean { get; set; }
        public byte tipologia { get; set; }
        /// <summary>
        /// prezzo and CostoAcquisto carry no numeric TypeName, unlike raee and sconto, so their SQL
        /// type comes from the mapping's default for decimal.
        /// </summary>
        public Nullable<decimal> prezzo { get; set; }
        /// <summary>
        /// idIva is a required int with an Iva navigation, while IdIvaAcquisto below is nullable
        /// and has no navigation.
        /// </summary>
        public int idIva { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> raee { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> sconto { get; set; }
        /// <summary>
        /// misura is five-character text like Misura.sigla, kept alongside idMisura, a short like
        /// Misura.IdMisura; Misura1 is the navigation of that type.
        /// </summary>
        [StringLength(5)]
        public string misura { get; set; }
        public Nullable<int> idProduttore { get; set; }
        public Nullable<int> idFornitore { get; set; }
        public Nullable<int> idCategoria { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> peso { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> l { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> w { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> h { get; set; }
        /// <summary>
        /// attivo is nullable, so an unset product is neither active nor inactive until a value is
        /// stored.
        /// </summary>
        public Nullable<bool> attivo { get; set; }
        public Nullable<short> idMisura { get; set; }
        [StringLength(100)]
        public string CodRifFornitore { get; set; }
        public Nullable<decimal> CostoAcquisto { get; set; }
        public Nullable<int> IdIvaAcquisto { get; set; }
        public Nullable<int> ScortaMinima { get; set; }
        public Nullable<long> WPS_id_product { get; set; }
    
        public virtual ICollection<Bas_GruppiFatturazioneProdotti> Bas_GruppiFatturazioneProdotti { get; set; }
        public virtual Bas_TipologiaProdotti Bas_TipologiaProdotti { get; set; }
        public virtual Fornitore Fornitore { get; set; }
        public virtual Iva Iva { get; set; }
        public virtual Misura Misura1 { get; set; }
        public virtual WPS_category WPS_category { get; set; }
        public virtual Produttore Produttore { get; set; }
        public virtual ICollection<ProdottoFatturaAcquisto> ProdottoFatturaAcquisto { get; set; }
        public virtual ICollection<ProdottoOrdine> ProdottoOrdine { get; set; }
        public virtual ICollection<ProdottoListino> ProdottoListino { get; set; }
    }
}
