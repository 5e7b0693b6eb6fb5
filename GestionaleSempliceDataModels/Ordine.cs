/*
 * Maps one Ordine row with its dates, amounts, shipping, transport and import fields, and the
 * navigations to the lookup rows and child rows tied to it. Each money and weight amount is a
 * nullable decimal stored as SQL numeric, so a missing total is null rather than zero. The
 * constructor starts every collection empty, so a new order can gather lines, payments,
 * attachments, movements and related orders before it is saved. Several navigations come in pairs
 * or triples of one type, and no attribute here says which foreign key each one follows.
 */
namespace GestionaleSempliceDataModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    
    [Table("Ordine")]
    public class Ordine
    {
        /// <summary>
        /// Without these, adding a ProdottoOrdine or Pagamento to a freshly built Ordine would
        /// throw a NullReferenceException.
        /// </summary>
        public Ordine()
        {
            this.Ass_DDT_Fatture = new HashSet<Ass_DDT_Fatture>();
            this.Ass_DDT_Fatture1 = new HashSet<Ass_DDT_Fatture>();
            this.Dat_AllegatiOrdine = new HashSet<Dat_AllegatiOrdine>();
            this.Dat_MessaggiRecesso = new HashSet<Dat_MessaggiRecesso>();
            this.MovimentoMagazzino = new HashSet<MovimentoMagazzino>();
            this.Ordine1 = new HashSet<Ordine>();
            this.Pagamento = new HashSet<Pagamento>();
            this.ProdottoOrdine = new HashSet<ProdottoOrdine>();
            this.ProdottoOrdine1 = new HashSet<ProdottoOrdine>();
            this.ProdottoOrdine2 = new HashSet<ProdottoOrdine>();
        }
    
        [Key]
        public long idOrdine { get; set; }
        /// <summary>
        /// tipologia and FlgOrdineOnline are non-null bytes, so a new Ordine has 0 in both until
        /// they are set.
        /// </summary>
        public byte tipologia { get; set; }
        /// <summary>
        /// dataOrdine and numero are nullable, so an order can be saved before it has a date or
        /// number.
        /// </summary>
        public Nullable<System.DateTime> dataOrdine { get; set; }
        public Nullable<long> numero { get; set; }
        /// <summary>
        /// Add these with care: with decimal? arithmetic, imponibile 100 plus a null imposta gives
        /// null, not 100.
        /// </summary>
        [Column(TypeName = "numeric")]
        public Nullable<decimal> imponibile { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> imposta { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> totale { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> sconto { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> scontoprodotti { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> spedizione { get; set; }
        public Nullable<bool> spedizionedocumentata { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> peso { get; set; }
        public Nullable<int> colli { get; set; }
        public Nullable<int> idCliente { get; set; }
        /// <summary>
        /// Both address ids take an idIndirizzoCliente value, and two IndirizzoCliente navigations
        /// sit below; no attribute here pairs them.
        /// </summary>
        public Nullable<int> idIndirizzoFatturazione { get; set; }
        public Nullable<int> idIndirizzoSpedizione { get; set; }
        public Nullable<short> idListino { get; set; }
        public Nullable<int> idVettore { get; set; }
        /// <summary>
        /// note allows 1048 characters, more than the 500 of Annotazioni, so text moved from note
        /// to Annotazioni can fail validation.
        /// </summary>
        [StringLength(1048)]
        public string note { get; set; }
        /// <summary>
        /// idOrdineRelativo is the only Ordine id this class carries and matches the long key type;
        /// Ordine1 and Ordine2 below are the collection and single sides of an Ordine-to-Ordine
        /// link.
        /// </summary>
        public Nullable<long> idOrdineRelativo { get; set; }
        public Nullable<short> idLang { get; set; }
        public Nullable<int> WPS_IdOrdine { get; set; }
        public Nullable<System.DateTime> DatSendMail { get; set; }
        [StringLength(150)]
        public string EmailCliente { get; set; }
        public Nullable<short> IdNumDoc { get; set; }
        [StringLength(30)]
        public string Protocollo { get; set; }
        public Nullable<short> IdSpese { get; set; }
        public Nullable<byte> IdRegime { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> ImportoSpese { get; set; }
        /// <summary>
        /// IdIvaSpese is the only Iva id on this class and is an int, matching Iva.idIva.
        /// </summary>
        public Nullable<int> IdIvaSpese { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> ImportoDaSaldare { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> ImportoSaldato { get; set; }
        public Nullable<short> IdPorto { get; set; }
        public Nullable<short> IdCauTras { get; set; }
        public Nullable<short> IdIncTras { get; set; }
        public Nullable<short> IdApsBeni { get; set; }
        public Nullable<byte> IdSTFattura { get; set; }
        public Nullable<System.DateTime> DataOraIniTrasp { get; set; }
        [Column(TypeName = "numeric")]
        public Nullable<decimal> pesoNetto { get; set; }
        [StringLength(500)]
        public string Annotazioni { get; set; }
        public Nullable<short> IdTipoDDT { get; set; }
        public byte FlgOrdineOnline { get; set; }
        public Nullable<System.DateTime> DataImport { get; set; }
        /// <summary>
        /// These date-typed columns drop any time of day, while DataOraIniTrasp and DataImport are
        /// plain DateTime and keep it.
        /// </summary>
        [Column(TypeName = "date")]
        public Nullable<System.DateTime> DataSca { get; set; }
        public Nullable<short> IdStOrdineImport { get; set; }
        [Column(TypeName = "date")]
        public Nullable<System.DateTime> DataArrivo { get; set; }
        [StringLength(25)]
        public string TrackSpedizione { get; set; }
        public Nullable<byte> EsitoRecesso { get; set; }
        [Column(TypeName = "date")]
        public Nullable<System.DateTime> DataMailEvasione { get; set; }
        [Column(TypeName = "date")]
        public Nullable<System.DateTime> DataMailMagazzino { get; set; }
        [StringLength(10)]
        public string DatExportZucchetti { get; set; }
        [StringLength(50)]
        public string RecessoRifFattura { get; set; }
        /// <summary>
        /// id_shop is a non-null byte, so rows built without setting it carry shop 0.
        /// </summary>
        public byte id_shop { get; set; }
        [StringLength(10)]
        public string RifeOrdine { get; set; }
    
        /// <summary>
        /// Two collections of Ass_DDT_Fatture and, further down, three of ProdottoOrdine point at
        /// this Ordine; each follows a different key, which these attributes do not name.
        /// </summary>
        public virtual ICollection<Ass_DDT_Fatture> Ass_DDT_Fatture { get; set; }
        public virtual ICollection<Ass_DDT_Fatture> Ass_DDT_Fatture1 { get; set; }
        public virtual Bas_AspettoBeni Bas_AspettoBeni { get; set; }
        public virtual Bas_CausaliTrasporto Bas_CausaliTrasporto { get; set; }
        public virtual Bas_IncaricatoTrasporto Bas_IncaricatoTrasporto { get; set; }
        public virtual Bas_Listini Bas_Listini { get; set; }
        public virtual Bas_NumerazioneDocumenti Bas_NumerazioneDocumenti { get; set; }
        public virtual Bas_PortoTrasporto Bas_PortoTrasporto { get; set; }
        public virtual Bas_Regimi Bas_Regimi { get; set; }
        public virtual Bas_SottoTipoFattura Bas_SottoTipoFattura { get; set; }
        public virtual Bas_Spese Bas_Spese { get; set; }
        public virtual Bas_StatoOrdineImport Bas_StatoOrdineImport { get; set; }
        public virtual Bas_TipoDDT Bas_TipoDDT { get; set; }
        public virtual Cliente Cliente { get; set; }
        public virtual ICollection<Dat_AllegatiOrdine> Dat_AllegatiOrdine { get; set; }
        public virtual ICollection<Dat_MessaggiRecesso> Dat_MessaggiRecesso { get; set; }
        public virtual IndirizzoCliente IndirizzoCliente { get; set; }
        public virtual IndirizzoCliente IndirizzoCliente1 { get; set; }
        public virtual Iva Iva { get; set; }
        public virtual ICollection<MovimentoMagazzino> MovimentoMagazzino { get; set; }
        public virtual ICollection<Ordine> Ordine1 { get; set; }
        public virtual Ordine Ordine2 { get; set; }
        public virtual Vettore Vettore { get; set; }
        public virtual ICollection<Pagamento> Pagamento { get; set; }
        public virtual ICollection<ProdottoOrdine> ProdottoOrdine { get; set; }
        public virtual ICollection<ProdottoOrdine> ProdottoOrdine1 { get; set; }
        public virtual ICollection<ProdottoOrdine> ProdottoOrdine2 { get; set; }
    }
}
