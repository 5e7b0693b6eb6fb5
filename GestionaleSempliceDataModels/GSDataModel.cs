/*
 * Maps the application's tables for Entity Framework 6. A context is opened on the value of
 * CurrentSession.DbConnection and exposes one DbSet per table. OnModelCreating sets column types
 * and relationships between tables: IsUnicode(false) and IsFixedLength fix how strings are stored,
 * HasPrecision fixes decimal columns, and HasMany/WithRequired/WithOptional chains fix foreign
 * keys and what a delete does to dependent rows. The database initializer is switched off, so
 * these rules create nothing; every rule describes a column or key that must already exist. EF
 * builds this model once per application domain and caches it, so edits here take effect only on
 * the next start.
 */
namespace GestionaleSempliceDataModels
{
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    /// <summary>
    /// Entity Framework context: each instance tracks the entities it loads or adds, and
    /// SaveChanges writes them back under the mapping rules built in OnModelCreating. A DbContext
    /// is not thread-safe, so each unit of work should use its own instance.
    /// </summary>
    public class GSDataModel : DbContext
    {
        /// <summary>
        /// CurrentSession.DbConnection is read again each time a context is created. A context
        /// built after the session changes that value uses the new one, while contexts already
        /// built keep the value they started with.
        /// </summary>
        public GSDataModel()
            : base(CurrentSession.DbConnection)
        {
        }

        /// <summary>
        /// Document types that share one numbering unless credit notes are numbered apart
        /// (RepoOrdini); the values are those of PrivateModels.Enum.TipologiaDocumenti.
        /// </summary>
        public enum Docs : short
        {
            /// <summary>
            /// The enum is backed by short. Because FATTURA starts at 1, default(Docs), which is 0,
            /// is not a named member, so an unset value can be told apart from a real document
            /// type.
            /// </summary>
            FATTURA = 1,
            NOTADICREDITO = 2
        }
    
        /// <summary>
        /// EF assigns every public DbSet property when the context is constructed. The properties
        /// are virtual so a subclass or test double can override them. Each set is the entry point
        /// for querying, adding and removing rows of one table.
        /// </summary>
        public virtual DbSet<Bas_EmailTemplate> Bas_EmailTemplate { get; set; }
        public virtual DbSet<Bas_EmailTemplateLang> Bas_EmailTemplateLang { get; set; }
        public virtual DbSet<Ass_DDT_Fatture> Ass_DDT_Fatture { get; set; }
        public virtual DbSet<Bas_AccountEmail> Bas_AccountEmail { get; set; }
        public virtual DbSet<Bas_AspettoBeni> Bas_AspettoBeni { get; set; }
        public virtual DbSet<Bas_CausaliTrasporto> Bas_CausaliTrasporto { get; set; }
        public virtual DbSet<Bas_ContoSpese> Bas_ContoSpese { get; set; }
        public virtual DbSet<Bas_GruppiFatturazione> Bas_GruppiFatturazione { get; set; }
        public virtual DbSet<Bas_GruppiFatturazioneProdotti> Bas_GruppiFatturazioneProdotti { get; set; }
        public virtual DbSet<Bas_IncaricatoTrasporto> Bas_IncaricatoTrasporto { get; set; }
        public virtual DbSet<Bas_Lang> Bas_Lang { get; set; }
        public virtual DbSet<Bas_LayoutStampa> Bas_LayoutStampa { get; set; }
        public virtual DbSet<Bas_Listini> Bas_Listini { get; set; }
        public virtual DbSet<Bas_Nazioni> Bas_Nazioni { get; set; }
        public virtual DbSet<Bas_NumerazioneDocumenti> Bas_NumerazioneDocumenti { get; set; }
        public virtual DbSet<Bas_PartizioneLiquidazioneIVA> Bas_PartizioneLiquidazioneIVA { get; set; }
        public virtual DbSet<Bas_PortoTrasporto> Bas_PortoTrasporto { get; set; }
        public virtual DbSet<Bas_Regimi> Bas_Regimi { get; set; }
        public virtual DbSet<Bas_SottoTipoFattura> Bas_SottoTipoFattura { get; set; }
        public virtual DbSet<Bas_Spese> Bas_Spese { get; set; }
        public virtual DbSet<Bas_StatoOrdineImport> Bas_StatoOrdineImport { get; set; }
        public virtual DbSet<Bas_StatoOrdineImport_Lang> Bas_StatoOrdineImport_Lang { get; set; }
        public virtual DbSet<Bas_TipoAzioni> Bas_TipoAzioni { get; set; }
        public virtual DbSet<Bas_TipoDDT> Bas_TipoDDT { get; set; }
        public virtual DbSet<Bas_TipologiaDocumento> Bas_TipologiaDocumento { get; set; }
        public virtual DbSet<Bas_TipologiaProdotti> Bas_TipologiaProdotti { get; set; }
        public virtual DbSet<Cliente> Cliente { get; set; }
        public virtual DbSet<Comune> Comune { get; set; }
        public virtual DbSet<Dat_AllegatiAzione> Dat_AllegatiAzione { get; set; }
        public virtual DbSet<Dat_AllegatiOrdine> Dat_AllegatiOrdine { get; set; }
        public virtual DbSet<Dat_Azioni> Dat_Azioni { get; set; }
        public virtual DbSet<Dat_LayoutStampa> Dat_LayoutStampa { get; set; }
        public virtual DbSet<Dat_LiquidazioneIVA> Dat_LiquidazioneIVA { get; set; }
        public virtual DbSet<Dat_MessaggiRecesso> Dat_MessaggiRecesso { get; set; }
        public virtual DbSet<Dat_StoricoImport> Dat_StoricoImport { get; set; }
        public virtual DbSet<FatturaAcquisto> FatturaAcquisto { get; set; }
        public virtual DbSet<Fornitore> Fornitore { get; set; }
        public virtual DbSet<Impostazioni> Impostazioni { get; set; }
        public virtual DbSet<IndirizzoCliente> IndirizzoCliente { get; set; }
        public virtual DbSet<IndirizzoFornitore> IndirizzoFornitore { get; set; }
        public virtual DbSet<Iva> Iva { get; set; }
        public virtual DbSet<Listino> Listino { get; set; }
        public virtual DbSet<Log_MovimentiMagazzino> Log_MovimentiMagazzino { get; set; }
        public virtual DbSet<Misura> Misura { get; set; }
        public virtual DbSet<MovimentoMagazzino> MovimentoMagazzino { get; set; }
        public virtual DbSet<Ordine> Ordine { get; set; }
        public virtual DbSet<Pagamento> Pagamento { get; set; }
        public virtual DbSet<Prodotto> Prodotto { get; set; }
        public virtual DbSet<ProdottoFatturaAcquisto> ProdottoFatturaAcquisto { get; set; }
        public virtual DbSet<ProdottoListino> ProdottoListino { get; set; }
        public virtual DbSet<ProdottoOrdine> ProdottoOrdine { get; set; }
        public virtual DbSet<Produttore> Produttore { get; set; }
        public virtual DbSet<Provincia> Provincia { get; set; }
        public virtual DbSet<Regione> Regione { get; set; }
        public virtual DbSet<Sys_SettingsTipoligie> Sys_SettingsTipoligie { get; set; }
        public virtual DbSet<Sys_TipologieGestite> Sys_TipologieGestite { get; set; }
        public virtual DbSet<TipoMovimento> TipoMovimento { get; set; }
        public virtual DbSet<TipoPagamento> TipoPagamento { get; set; }
        public virtual DbSet<Vettore> Vettore { get; set; }
        /// <summary>
        /// The WPS_ sets keep their lower-case property names as they stand. Their fluent rules
        /// below cover only string and decimal columns, plus the link from WPS_category to
        /// Prodotto.
        /// </summary>
        public virtual DbSet<WPS_attribute> WPS_attribute { get; set; }
        public virtual DbSet<WPS_attribute_group> WPS_attribute_group { get; set; }
        public virtual DbSet<WPS_attribute_group_lang> WPS_attribute_group_lang { get; set; }
        public virtual DbSet<WPS_attribute_group_shop> WPS_attribute_group_shop { get; set; }
        public virtual DbSet<WPS_attribute_impact> WPS_attribute_impact { get; set; }
        public virtual DbSet<WPS_attribute_lang> WPS_attribute_lang { get; set; }
        public virtual DbSet<WPS_attribute_shop> WPS_attribute_shop { get; set; }
        public virtual DbSet<WPS_category> WPS_category { get; set; }
        public virtual DbSet<WPS_category_group> WPS_category_group { get; set; }
        public virtual DbSet<WPS_category_lang> WPS_category_lang { get; set; }
        public virtual DbSet<WPS_category_product> WPS_category_product { get; set; }
        public virtual DbSet<WPS_category_shop> WPS_category_shop { get; set; }
        public virtual DbSet<WPS_product_attribute> WPS_product_attribute { get; set; }
        public virtual DbSet<WPS_product_attribute_combination> WPS_product_attribute_combination { get; set; }
        public virtual DbSet<WPS_product_lang> WPS_product_lang { get; set; }
        public virtual DbSet<WPS_shop> WPS_shop { get; set; }
        public virtual DbSet<WPS_stock_available> WPS_stock_available { get; set; }
        /// <summary>
        /// This is the only set whose entity type sits in another namespace, so the type is written
        /// in full. No fluent rule below touches it, so its mapping comes from conventions and
        /// whatever attributes the class carries.
        /// </summary>
        public virtual DbSet<GestionaleSempliceDataModels.DBCoreUtenti.project> project { get; set; }
    
        /// <summary>
        /// Rules for the same entity may be spread across the method in any order; EF merges every
        /// call on one entity type into a single mapping. That is why some ProdottoOrdine and
        /// Prodotto settings sit among other entities' blocks. Required links that do not call
        /// WillCascadeOnDelete keep EF's convention, which cascades the delete. Optional links
        /// without cascade leave dependents in place and null their key.
        /// </summary>
        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            // Passing null turns off database initialization for GSDataModel, so EF never creates,
            // drops, migrates or checks the schema. A mismatch between this mapping and the real
            // tables only surfaces when a query or save touches the mismatched column.
            Database.SetInitializer<GSDataModel>(null);
    
            // IsUnicode(false) maps a string to a non-Unicode column (varchar rather than nvarchar
            // on SQL Server), and EF sends parameters for it with that same type. Because no
            // schema is generated here, the flag must agree with the real column. The same applies
            // to every IsUnicode(false) below.
            modelBuilder.Entity<Bas_EmailTemplate>()
                .Property(e => e.CodTemplate)
                .IsUnicode(false);
    
            // Each Bas_EmailTemplateLang row requires a Bas_EmailTemplate; its key property is
            // found by convention since none is named. With cascade off, EF will not delete the
            // language rows along with their template, so they must be removed first.
            modelBuilder.Entity<Bas_EmailTemplate>()
                .HasMany(e => e.Bas_EmailTemplateLang)
                .WithRequired(e => e.Bas_EmailTemplate)
                .WillCascadeOnDelete(false);
    
            // Optional link: a Bas_StatoOrdineImport row may name no template. When a template is
            // deleted, EF sets Id_EmailTemplate to null on the state rows it has loaded instead of
            // deleting them.
            modelBuilder.Entity<Bas_EmailTemplate>()
                .HasMany(e => e.Bas_StatoOrdineImport)
                .WithOptional(e => e.Bas_EmailTemplate)
                .HasForeignKey(e => e.Id_EmailTemplate);
    
            modelBuilder.Entity<Bas_EmailTemplateLang>()
                .Property(e => e.Oggetto)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_EmailTemplateLang>()
                .Property(e => e.Testo)
                .IsUnicode(false);
    
            // A template language row has two required parents: the template, and an action type
            // through Id_TipoAzione. Neither parent cascades, so deleting either one leaves the
            // language rows to be cleared beforehand.
            modelBuilder.Entity<Bas_TipoAzioni>()
                .HasMany(e => e.Bas_EmailTemplateLang)
                .WithRequired(e => e.Bas_TipoAzioni)
                .HasForeignKey(e => e.Id_TipoAzione)
                .WillCascadeOnDelete(false);
    
            modelBuilder.Entity<Bas_AccountEmail>()
                .Property(e => e.DesAccount)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_AccountEmail>()
                .Property(e => e.Server)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_AccountEmail>()
                .Property(e => e.Email)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_AccountEmail>()
                .Property(e => e.Utente)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_AccountEmail>()
                .Property(e => e.Pwd)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_AccountEmail>()
                .Property(e => e.Oggetto)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_AccountEmail>()
                .Property(e => e.Testo)
                .IsUnicode(false);
    
            // Optional: an action may have no e-mail account, with IdAccountEmail left null.
            // Deleting an account nulls that key on loaded actions rather than removing them.
            modelBuilder.Entity<Bas_AccountEmail>()
                .HasMany(e => e.Dat_Azioni)
                .WithOptional(e => e.Bas_AccountEmail)
                .HasForeignKey(e => e.IdAccountEmail);
    
            modelBuilder.Entity<Bas_AspettoBeni>()
                .Property(e => e.DesAspBeni)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_CausaliTrasporto>()
                .Property(e => e.DesCauTras)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_ContoSpese>()
                .Property(e => e.DesContoSpese)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_GruppiFatturazione>()
                .Property(e => e.DesGruppoFat)
                .IsUnicode(false);
    
            // HasPrecision(p, s) maps a decimal to decimal(p, s): p digits in total, s of them
            // after the point. For qta, (10,2) allows up to 99,999,999.99. For prezzo, (12,4)
            // allows up to 99,999,999.9999. Both match the ProdottoOrdine columns of the same
            // names, so values can move between the two without losing digits.
            modelBuilder.Entity<Bas_GruppiFatturazioneProdotti>()
                .Property(e => e.qta)
                .HasPrecision(10, 2);
    
            modelBuilder.Entity<Bas_GruppiFatturazioneProdotti>()
                .Property(e => e.prezzo)
                .HasPrecision(12, 4);
    
            // This ProdottoOrdine setting sits among the Bas_GruppiFatturazioneProdotti rules. EF
            // merges it with the rest of ProdottoOrdine's configuration further down.
            modelBuilder.Entity<ProdottoOrdine>()
                .Property(e => e.ImportoSconto)
                .HasPrecision(12, 4);
    
            // An iva value at (4,2) tops out at 99.99, so 22.00 fits but 100.00 does not. The
            // sconto below, at (5,2), reaches 999.99, which leaves room for 100.00.
            modelBuilder.Entity<Bas_GruppiFatturazioneProdotti>()
                .Property(e => e.iva)
                .HasPrecision(4, 2);
    
            modelBuilder.Entity<Bas_GruppiFatturazioneProdotti>()
                .Property(e => e.sconto)
                .HasPrecision(5, 2);
    
            modelBuilder.Entity<Bas_IncaricatoTrasporto>()
                .Property(e => e.DesIncTras)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_Lang>()
                .Property(e => e.Des_Lang)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_Lang>()
                .Property(e => e.iso_code)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_LayoutStampa>()
                .Property(e => e.Nome)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_LayoutStampa>()
                .Property(e => e.Note)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_Listini>()
                .Property(e => e.DesListino)
                .IsUnicode(false);
    
            // Percentuale at (5,2) holds values from -999.99 to 999.99, so 12.50 is stored exactly
            // but there is no room for a third decimal.
            modelBuilder.Entity<Bas_Listini>()
                .Property(e => e.Percentuale)
                .HasPrecision(5, 2);
    
            modelBuilder.Entity<Bas_Nazioni>()
                .Property(e => e.DesNazione)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_NumerazioneDocumenti>()
                .Property(e => e.NameNumDoc)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_PartizioneLiquidazioneIVA>()
                .Property(e => e.DesPartLiqIva)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_PartizioneLiquidazioneIVA>()
                .Property(e => e.IniPeriodo)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_PartizioneLiquidazioneIVA>()
                .Property(e => e.FinePeriodo)
                .IsUnicode(false);
    
            // Every Dat_LiquidazioneIVA row requires its partition. There is no cascade, so a
            // partition that still has settlement rows cannot be deleted through EF until those
            // rows are gone.
            modelBuilder.Entity<Bas_PartizioneLiquidazioneIVA>()
                .HasMany(e => e.Dat_LiquidazioneIVA)
                .WithRequired(e => e.Bas_PartizioneLiquidazioneIVA)
                .WillCascadeOnDelete(false);
    
            modelBuilder.Entity<Bas_PortoTrasporto>()
                .Property(e => e.DesPorto)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_Regimi>()
                .Property(e => e.EtichettaRegime)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_Regimi>()
                .Property(e => e.TestoStampa)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_SottoTipoFattura>()
                .Property(e => e.DesSTFattura)
                .IsUnicode(false);
    
            // A print layout may belong to an invoice subtype through IdTipoFattura; this link is
            // optional. Its link to Bas_TipologiaDocumento, configured further down, is required.
            modelBuilder.Entity<Bas_SottoTipoFattura>()
                .HasMany(e => e.Bas_LayoutStampa)
                .WithOptional(e => e.Bas_SottoTipoFattura)
                .HasForeignKey(e => e.IdTipoFattura);
    
            modelBuilder.Entity<Bas_Spese>()
                .Property(e => e.DesSpese)
                .IsUnicode(false);
    
            // Importo at (12,2) allows ten integer digits, for example 1234567890.12.
            modelBuilder.Entity<Bas_Spese>()
                .Property(e => e.Importo)
                .HasPrecision(12, 2);
    
            // State language rows require their state and do not cascade, so they must be deleted
            // before the state.
            modelBuilder.Entity<Bas_StatoOrdineImport>()
                .HasMany(e => e.Bas_StatoOrdineImport_Lang)
                .WithRequired(e => e.Bas_StatoOrdineImport)
                .WillCascadeOnDelete(false);
    
            modelBuilder.Entity<Bas_StatoOrdineImport_Lang>()
                .Property(e => e.DesStOrdineImport)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_TipoAzioni>()
                .Property(e => e.DesTipoAzione)
                .IsUnicode(false);
    
            // Every Dat_Azioni row requires an action type. With no cascade, deleting an action
            // type that is still in use is not carried through to its actions.
            modelBuilder.Entity<Bas_TipoAzioni>()
                .HasMany(e => e.Dat_Azioni)
                .WithRequired(e => e.Bas_TipoAzioni)
                .WillCascadeOnDelete(false);
    
            modelBuilder.Entity<Bas_TipoDDT>()
                .Property(e => e.DesTipoDdt)
                .IsUnicode(false);
    
            modelBuilder.Entity<Bas_TipologiaDocumento>()
                .Property(e => e.DesTipoDoc)
                .IsUnicode(false);
    
            // Both print layouts and numbering rows require a document type. Neither link
            // cascades, so a document type still referenced by either cannot be deleted together
            // with them.
            modelBuilder.Entity<Bas_TipologiaDocumento>()
                .HasMany(e => e.Bas_LayoutStampa)
                .WithRequired(e => e.Bas_TipologiaDocumento)
                .WillCascadeOnDelete(false);
    
            modelBuilder.Entity<Bas_TipologiaDocumento>()
                .HasMany(e => e.Bas_NumerazioneDocumenti)
                .WithRequired(e => e.Bas_TipologiaDocumento)
                .WillCascadeOnDelete(false);
    
            modelBuilder.Entity<Bas_TipologiaProdotti>()
                .Property(e => e.DesTipoProd)
                .IsUnicode(false);
    
            // Products require a product type, held in the lower-case tipologia column, which is
            // named explicitly. With no cascade, a type still used by products cannot take them
            // with it on delete.
            modelBuilder.Entity<Bas_TipologiaProdotti>()
                .HasMany(e => e.Prodotto)
                .WithRequired(e => e.Bas_TipologiaProdotti)
                .HasForeignKey(e => e.tipologia)
                .WillCascadeOnDelete(false);
    
            modelBuilder.Entity<Cliente>()
                .Property(e => e.nome)
                .IsUnicode(false);
    
            modelBuilder.Entity<Cliente>()
                .Property(e => e.CodCliente)
                .IsUnicode(false);
    
            modelBuilder.Entity<Cliente>()
                .Property(e => e.cognome)
                .IsUnicode(false);
    
            modelBuilder.Entity<Cliente>()
                .Property(e => e.ragioneSociale)
                .IsUnicode(false);
    
            // Cliente.sconto at (5,2) matches the other discount columns in this model, so a value
            // such as 15.50 fits in each of them.
            modelBuilder.Entity<Cliente>()
                .Property(e => e.sconto)
                .HasPrecision(5, 2);
    
            modelBuilder.Entity<Comune>()
                .Property(e => e.Nome)
                .IsUnicode(false);
    
            modelBuilder.Entity<Comune>()
                .Property(e => e.CAP)
                .IsUnicode(false);
    
            modelBuilder.Entity<Comune>()
                .Property(e => e.CodCatastale)
                .IsUnicode(false);
    
            // Cliente's Comune navigation follows IdComuneNasc and is optional. Deleting a Comune
            // nulls that key on the clients EF has loaded.
            modelBuilder.Entity<Comune>()
                .HasMany(e => e.Cliente)
                .WithOptional(e => e.Comune)
                .HasForeignKey(e => e.IdComuneNasc);
    
            modelBuilder.Entity<Dat_AllegatiAzione>()
                .Property(e => e.Percorso)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_AllegatiOrdine>()
                .Property(e => e.Percorso)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_Azioni>()
                .Property(e => e.NomeAzione)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_Azioni>()
                .Property(e => e.TestoAzione)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_Azioni>()
                .Property(e => e.OggettoAzione)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_Azioni>()
                .Property(e => e.Cellulare)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_Azioni>()
                .Property(e => e.Email)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_Azioni>()
                .Property(e => e.DesEsitoAzione)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_LayoutStampa>()
                .Property(e => e.Etichetta)
                .IsUnicode(false);
    
            // IsUnicode applies only to string properties, so PosX, PosY, Width, Height and the
            // font sizes are held as text. Whoever reads a layout has to parse them into numbers.
            modelBuilder.Entity<Dat_LayoutStampa>()
                .Property(e => e.PosX)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_LayoutStampa>()
                .Property(e => e.PosY)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_LayoutStampa>()
                .Property(e => e.Width)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_LayoutStampa>()
                .Property(e => e.Height)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_LayoutStampa>()
                .Property(e => e.LabelFontName)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_LayoutStampa>()
                .Property(e => e.LabelFontSize)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_LayoutStampa>()
                .Property(e => e.LabelFontStyle)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_LayoutStampa>()
                .Property(e => e.TextAlign)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_LayoutStampa>()
                .Property(e => e.ElementFontName)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_LayoutStampa>()
                .Property(e => e.ElementFontSize)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_LayoutStampa>()
                .Property(e => e.ElementFontStyle)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_LayoutStampa>()
                .Property(e => e.ElementTextAlign)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_LayoutStampa>()
                .Property(e => e.Borders)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_LayoutStampa>()
                .Property(e => e.ColonnaDBProdotti)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_LayoutStampa>()
                .Property(e => e.TipoEtichetta)
                .IsUnicode(false);
    
            // CodicePartLiqIva is a string code on the settlement row, separate from the required
            // link to Bas_PartizioneLiquidazioneIVA configured above.
            modelBuilder.Entity<Dat_LiquidazioneIVA>()
                .Property(e => e.CodicePartLiqIva)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_LiquidazioneIVA>()
                .Property(e => e.Importo)
                .HasPrecision(12, 2);
    
            modelBuilder.Entity<Dat_MessaggiRecesso>()
                .Property(e => e.TestoMessaggio)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_MessaggiRecesso>()
                .Property(e => e.Email)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_StoricoImport>()
                .Property(e => e.NumeroOrdine)
                .IsUnicode(false);
    
            modelBuilder.Entity<Dat_StoricoImport>()
                .Property(e => e.StatoOrdine)
                .IsUnicode(false);
    
            modelBuilder.Entity<FatturaAcquisto>()
                .Property(e => e.numero)
                .IsUnicode(false);
    
            modelBuilder.Entity<FatturaAcquisto>()
                .Property(e => e.protocollo)
                .IsUnicode(false);
    
            // imponibile and imposte at (12,2) each allow up to 9,999,999,999.99.
            modelBuilder.Entity<FatturaAcquisto>()
                .Property(e => e.imponibile)
                .HasPrecision(12, 2);
    
            modelBuilder.Entity<FatturaAcquisto>()
                .Property(e => e.imposte)
                .HasPrecision(12, 2);
    
            // totale at (14,2) has two more integer digits than imponibile and imposte. The sum of
            // the two largest allowed values, 19,999,999,999.98, therefore still fits.
            modelBuilder.Entity<FatturaAcquisto>()
                .Property(e => e.totale)
                .HasPrecision(14, 2);
    
            modelBuilder.Entity<FatturaAcquisto>()
                .Property(e => e.Note)
                .IsUnicode(false);
    
            // ImportoDaSaldare and ImportoSaldato share the (12,2) scale of the invoice amounts,
            // so a payment balance is held to the cent.
            modelBuilder.Entity<FatturaAcquisto>()
                .Property(e => e.ImportoDaSaldare)
                .HasPrecision(12, 2);
    
            modelBuilder.Entity<FatturaAcquisto>()
                .Property(e => e.ImportoSaldato)
                .HasPrecision(12, 2);
    
            // Self-reference through IdFattRelativa. FatturaAcquisto2 is the invoice that this row
            // points to, and FatturaAcquisto1 lists the invoices that point at this one. Deleting
            // the referenced invoice nulls IdFattRelativa on loaded rows.
            modelBuilder.Entity<FatturaAcquisto>()
                .HasMany(e => e.FatturaAcquisto1)
                .WithOptional(e => e.FatturaAcquisto2)
                .HasForeignKey(e => e.IdFattRelativa);
    
            // This link is optional but cascades, so deleting a purchase invoice also deletes its
            // Pagamento rows, even though a payment can exist without an invoice. The key column
            // comes from convention.
            modelBuilder.Entity<FatturaAcquisto>()
                .HasMany(e => e.Pagamento)
                .WithOptional(e => e.FatturaAcquisto)
                .WillCascadeOnDelete();
    
            // IsFixedLength maps cf and piva to fixed-length columns. They are not marked
            // non-Unicode, so they become nchar rather than char. SQL Server pads shorter values
            // with trailing spaces, so values read back may need trimming before comparison.
            modelBuilder.Entity<Fornitore>()
                .Property(e => e.cf)
                .IsFixedLength();
    
            modelBuilder.Entity<Fornitore>()
                .Property(e => e.piva)
                .IsFixedLength();
    
            modelBuilder.Entity<IndirizzoCliente>()
                .Property(e => e.Company)
                .IsUnicode(false);
    
            modelBuilder.Entity<IndirizzoCliente>()
                .Property(e => e.indirizzo2)
                .IsUnicode(false);
    
            modelBuilder.Entity<IndirizzoCliente>()
                .Property(e => e.Tel)
                .IsUnicode(false);
    
            modelBuilder.Entity<IndirizzoCliente>()
                .Property(e => e.Cel)
                .IsUnicode(false);
    
            modelBuilder.Entity<IndirizzoCliente>()
                .Property(e => e.CodFis)
                .IsUnicode(false);
    
            modelBuilder.Entity<IndirizzoCliente>()
                .Property(e => e.PIva)
                .IsUnicode(false);
    
            modelBuilder.Entity<IndirizzoCliente>()
                .Property(e => e.Cognome)
                .IsUnicode(false);
    
            modelBuilder.Entity<IndirizzoCliente>()
                .Property(e => e.Nome)
                .IsUnicode(false);
    
            // Ordine links to IndirizzoCliente twice, so both keys are named explicitly. The
            // Ordine.IndirizzoCliente navigation uses idIndirizzoFatturazione; the
            // IndirizzoCliente1 navigation, in the next rule, uses idIndirizzoSpedizione. Both
            // links are optional, and deleting an address nulls the matching key on loaded orders.
            modelBuilder.Entity<IndirizzoCliente>()
                .HasMany(e => e.Ordine)
                .WithOptional(e => e.IndirizzoCliente)
                .HasForeignKey(e => e.idIndirizzoFatturazione);
    
            modelBuilder.Entity<IndirizzoCliente>()
                .HasMany(e => e.Ordine1)
                .WithOptional(e => e.IndirizzoCliente1)
                .HasForeignKey(e => e.idIndirizzoSpedizione);
    
            // A purchase invoice may point to a supplier address through IdIndirizzoSpedizione.
            // The link is optional with no cascade.
            modelBuilder.Entity<IndirizzoFornitore>()
                .HasMany(e => e.FatturaAcquisto)
                .WithOptional(e => e.IndirizzoFornitore)
                .HasForeignKey(e => e.IdIndirizzoSpedizione);
    
            // tasso at (4,2) caps a rate at 99.99. detraibile at (5,2) can hold 100.00.
            // ProdottoOrdine uses the same scales for iva and detraibile, so both values copy
            // across without change.
            modelBuilder.Entity<Iva>()
                .Property(e => e.tasso)
                .HasPrecision(4, 2);
    
            modelBuilder.Entity<Iva>()
                .Property(e => e.detraibile)
                .HasPrecision(5, 2);
    
            // Both Bas_Spese and Prodotto, in the rule after next, require an Iva row and do not
            // cascade. An Iva row still in use therefore cannot be deleted together with them.
            modelBuilder.Entity<Iva>()
                .HasMany(e => e.Bas_Spese)
                .WithRequired(e => e.Iva)
                .WillCascadeOnDelete(false);
    
            // Orders optionally reference an Iva row through IdIvaSpese. This is separate from the
            // required Iva of each product.
            modelBuilder.Entity<Iva>()
                .HasMany(e => e.Ordine)
                .WithOptional(e => e.Iva)
                .HasForeignKey(e => e.IdIvaSpese);
    
            modelBuilder.Entity<Iva>()
                .HasMany(e => e.Prodotto)
                .WithRequired(e => e.Iva)
                .WillCascadeOnDelete(false);
    
            modelBuilder.Entity<Listino>()
                .Property(e => e.sconto)
                .HasPrecision(5, 2);
    
            // Stock movement quantities use (10,2) like order lines, but prices keep only two
            // decimals (12,2). An order-line prezzo of 3.1415 has two more decimals than
            // prezzoVendita can store.
            modelBuilder.Entity<MovimentoMagazzino>()
                .Property(e => e.qta)
                .HasPrecision(10, 2);
    
            modelBuilder.Entity<MovimentoMagazzino>()
                .Property(e => e.prezzoAcquisto)
                .HasPrecision(12, 2);
    
            modelBuilder.Entity<MovimentoMagazzino>()
                .Property(e => e.prezzoVendita)
                .HasPrecision(12, 2);
    
            modelBuilder.Entity<MovimentoMagazzino>()
                .Property(e => e.DesMovimento)
                .IsUnicode(false);
    
            // imponibile and imposta keep four decimals (12,4), while totale keeps two (14,2). A
            // sum such as 10.1234 + 2.2271 = 12.3505 has more decimals than totale can hold, so
            // the stored parts need not add up exactly to the stored total.
            modelBuilder.Entity<Ordine>()
                .Property(e => e.imponibile)
                .HasPrecision(12, 4);
    
            modelBuilder.Entity<Ordine>()
                .Property(e => e.imposta)
                .HasPrecision(12, 4);
    
            modelBuilder.Entity<Ordine>()
                .Property(e => e.totale)
                .HasPrecision(14, 2);
    
            // sconto and scontoprodotti are separate order-level discount columns, each limited to
            // 999.99 by (5,2).
            modelBuilder.Entity<Ordine>()
                .Property(e => e.sconto)
                .HasPrecision(5, 2);
    
            modelBuilder.Entity<Ordine>()
                .Property(e => e.scontoprodotti)
                .HasPrecision(5, 2);
    
            // spedizione, peso and pesoNetto all use (12,2), so weights keep two decimals, the
            // same as amounts.
            modelBuilder.Entity<Ordine>()
                .Property(e => e.spedizione)
                .HasPrecision(12, 2);
    
            modelBuilder.Entity<Ordine>()
                .Property(e => e.peso)
                .HasPrecision(12, 2);
    
            modelBuilder.Entity<Ordine>()
                .Property(e => e.note)
                .IsUnicode(false);
    
            modelBuilder.Entity<Ordine>()
                .Property(e => e.EmailCliente)
                .IsUnicode(false);
    
            modelBuilder.Entity<Ordine>()
                .Property(e => e.Protocollo)
                .IsUnicode(false);
    
            modelBuilder.Entity<Ordine>()
                .Property(e => e.ImportoSpese)
                .HasPrecision(12, 2);
    
            modelBuilder.Entity<Ordine>()
                .Property(e => e.ImportoDaSaldare)
                .HasPrecision(12, 2);
    
            modelBuilder.Entity<Ordine>()
                .Property(e => e.ImportoSaldato)
                .HasPrecision(12, 2);
    
            modelBuilder.Entity<Ordine>()
                .Property(e => e.pesoNetto)
                .HasPrecision(12, 2);
    
            modelBuilder.Entity<Ordine>()
                .Property(e => e.Annotazioni)
                .IsUnicode(false);
    
            modelBuilder.Entity<Ordine>()
                .Property(e => e.TrackSpedizione)
                .IsUnicode(false);
    
            modelBuilder.Entity<Ordine>()
                .Property(e => e.DatExportZucchetti)
                .IsUnicode(false);
    
            modelBuilder.Entity<Ordine>()
                .Property(e => e.RecessoRifFattura)
                .IsUnicode(false);
    
            // Ass_DDT_Fatture points at two orders: IdDDT, through the Ordine navigation, and
            // IdFattura, through Ordine1. This rule turns cascade off for IdDDT. The next rule
            // keeps the default cascade of a required link. Deleting the order named by IdFattura
            // therefore removes its link rows, while deleting the order named by IdDDT does not.
            modelBuilder.Entity<Ordine>()
                .HasMany(e => e.Ass_DDT_Fatture)
                .WithRequired(e => e.Ordine)
                .HasForeignKey(e => e.IdDDT)
                .WillCascadeOnDelete(false);
    
            modelBuilder.Entity<Ordine>()
                .HasMany(e => e.Ass_DDT_Fatture1)
                .WithRequired(e => e.Ordine1)
                .HasForeignKey(e => e.IdFattura);
    
            // Dat_MessaggiRecesso rows require their order and do not cascade, so they must be
            // removed before the order.
            modelBuilder.Entity<Ordine>()
                .HasMany(e => e.Dat_MessaggiRecesso)
                .WithRequired(e => e.Ordine)
                .WillCascadeOnDelete(false);
    
            // A stock movement may reference a sale document through idDocumentoVendita. When that
            // order is deleted, loaded movements get the key nulled and are not deleted.
            modelBuilder.Entity<Ordine>()
                .HasMany(e => e.MovimentoMagazzino)
                .WithOptional(e => e.Ordine)
                .HasForeignKey(e => e.idDocumentoVendita);
    
            // Self-reference through idOrdineRelativo. Ordine2 is the order that this row points
            // to, and Ordine1 lists the orders pointing at this one.
            modelBuilder.Entity<Ordine>()
                .HasMany(e => e.Ordine1)
                .WithOptional(e => e.Ordine2)
                .HasForeignKey(e => e.idOrdineRelativo);
    
            // Optional but cascading: deleting an order deletes its Pagamento rows, just as
            // deleting a purchase invoice does. The key comes from convention.
            modelBuilder.Entity<Ordine>()
                .HasMany(e => e.Pagamento)
                .WithOptional(e => e.Ordine)
                .WillCascadeOnDelete();
    
            // ProdottoOrdine relates to Ordine three times, so each key is named. The Ordine
            // navigation uses IdFatturaDacconto (optional), Ordine1 uses idOrdine (required and
            // cascading by default), and Ordine2 uses IdDDT (optional). Deleting an order removes
            // the lines whose idOrdine points to it; loaded lines that reference it only through
            // the other two keys have those keys nulled.
            modelBuilder.Entity<Ordine>()
                .HasMany(e => e.ProdottoOrdine)
                .WithOptional(e => e.Ordine)
                .HasForeignKey(e => e.IdFatturaDacconto);
    
            modelBuilder.Entity<Ordine>()
                .HasMany(e => e.ProdottoOrdine1)
                .WithRequired(e => e.Ordine1)
                .HasForeignKey(e => e.idOrdine);
    
            modelBuilder.Entity<Ordine>()
                .HasMany(e => e.ProdottoOrdine2)
                .WithOptional(e => e.Ordine2)
                .HasForeignKey(e => e.IdDDT);
    
            // Pagamento.importo at (14,2) matches the totale columns of Ordine and
            // FatturaAcquisto, so a payment can equal the largest total either can store.
            modelBuilder.Entity<Pagamento>()
                .Property(e => e.importo)
                .HasPrecision(14, 2);
    
            modelBuilder.Entity<Prodotto>()
                .Property(e => e.nome)
                .IsUnicode(false);
    
            modelBuilder.Entity<Prodotto>()
                .Property(e => e.riferimento)
                .IsUnicode(false);
    
            modelBuilder.Entity<Prodotto>()
                .Property(e => e.ean)
                .IsUnicode(false);
    
            // Prodotto.prezzo at (20,6) keeps six decimals and fourteen integer digits.
            // ProdottoOrdine.prezzo and ProdottoListino.prezzo at (12,4) keep four and eight. A
            // price of 12.345678 fits here but leaves no room for its last two decimals in an
            // order line or list price.
            modelBuilder.Entity<Prodotto>()
                .Property(e => e.prezzo)
                .HasPrecision(20, 6);
    
            // This ProdottoOrdine setting sits among the Prodotto rules; EF merges it with the
            // other order-line settings.
            modelBuilder.Entity<ProdottoOrdine>()
                .Property(e => e.PrezzoLordo)
                .HasPrecision(12, 4);
    
            // raee at (8,2) allows up to 999,999.99 and matches ProdottoOrdine.raee.
            modelBuilder.Entity<Prodotto>()
                .Property(e => e.raee)
                .HasPrecision(8, 2);
    
            modelBuilder.Entity<Prodotto>()
                .Property(e => e.sconto)
                .HasPrecision(5, 2);
    
            modelBuilder.Entity<Prodotto>()
                .Property(e => e.CodRifFornitore)
                .IsUnicode(false);
    
            // CostoAcquisto keeps four decimals (12,4), the same scale as purchase-invoice line
            // prices.
            modelBuilder.Entity<Prodotto>()
                .Property(e => e.CostoAcquisto)
                .HasPrecision(12, 4);
    
            // Rows in Bas_GruppiFatturazioneProdotti require a product and do not cascade. A
            // product that is still in a group must have those rows removed before it can be
            // deleted.
            modelBuilder.Entity<Prodotto>()
                .HasMany(e => e.Bas_GruppiFatturazioneProdotti)
                .WithRequired(e => e.Prodotto)
                .WillCascadeOnDelete(false);
    
            modelBuilder.Entity<ProdottoFatturaAcquisto>()
                .Property(e => e.qta)
                .HasPrecision(10, 2);
    
            modelBuilder.Entity<ProdottoFatturaAcquisto>()
                .Property(e => e.prezzo)
                .HasPrecision(12, 4);
    
            modelBuilder.Entity<ProdottoFatturaAcquisto>()
                .Property(e => e.iva)
                .HasPrecision(4, 2);
    
            modelBuilder.Entity<ProdottoFatturaAcquisto>()
                .Property(e => e.Nome)
                .IsUnicode(false);
    
            // A stock movement may point to a purchase-invoice line. The link is optional but
            // cascades, so deleting that line deletes its movements too. The key comes from
            // convention.
            modelBuilder.Entity<ProdottoFatturaAcquisto>()
                .HasMany(e => e.MovimentoMagazzino)
                .WithOptional(e => e.ProdottoFatturaAcquisto)
                .WillCascadeOnDelete();
    
            modelBuilder.Entity<ProdottoListino>()
                .Property(e => e.prezzo)
                .HasPrecision(12, 4);
    
            modelBuilder.Entity<ProdottoOrdine>()
                .Property(e => e.nome)
                .IsUnicode(false);
    
            modelBuilder.Entity<ProdottoOrdine>()
                .Property(e => e.riferimento)
                .IsUnicode(false);
    
            modelBuilder.Entity<ProdottoOrdine>()
                .Property(e => e.ean)
                .IsUnicode(false);
    
            // qta, prezzo, sconto, raee, iva and detraibile on order lines share the scales of the
            // matching Prodotto and Iva columns, except prezzo, which has fewer decimals than
            // Prodotto.prezzo.
            modelBuilder.Entity<ProdottoOrdine>()
                .Property(e => e.qta)
                .HasPrecision(10, 2);
    
            modelBuilder.Entity<ProdottoOrdine>()
                .Property(e => e.prezzo)
                .HasPrecision(12, 4);
    
            modelBuilder.Entity<ProdottoOrdine>()
                .Property(e => e.sconto)
                .HasPrecision(5, 2);
    
            modelBuilder.Entity<ProdottoOrdine>()
                .Property(e => e.raee)
                .HasPrecision(8, 2);
    
            modelBuilder.Entity<ProdottoOrdine>()
                .Property(e => e.iva)
                .HasPrecision(4, 2);
    
            modelBuilder.Entity<ProdottoOrdine>()
                .Property(e => e.detraibile)
                .HasPrecision(5, 2);
    
            // Imponibile and Lordo keep four decimals (12,4), like prezzo, so a line total
            // computed from prezzo and qta is not cut to two decimals when stored.
            modelBuilder.Entity<ProdottoOrdine>()
                .Property(e => e.Imponibile)
                .HasPrecision(12, 4);
    
            modelBuilder.Entity<ProdottoOrdine>()
                .Property(e => e.Lordo)
                .HasPrecision(12, 4);
    
            modelBuilder.Entity<ProdottoOrdine>()
                .Property(e => e.SiglaMisura)
                .IsUnicode(false);
    
            modelBuilder.Entity<ProdottoOrdine>()
                .Property(e => e.CodProdFornitore)
                .IsUnicode(false);
    
            modelBuilder.Entity<ProdottoOrdine>()
                .Property(e => e.Note)
                .IsUnicode(false);
    
            modelBuilder.Entity<ProdottoOrdine>()
                .Property(e => e.CodRifFornitore)
                .IsUnicode(false);
    
            modelBuilder.Entity<ProdottoOrdine>()
                .Property(e => e.ConformitaRecesso)
                .IsUnicode(false);
    
            // Optional but cascading: deleting an order line deletes the stock movements that
            // point at it, mirroring the rule for purchase-invoice lines.
            modelBuilder.Entity<ProdottoOrdine>()
                .HasMany(e => e.MovimentoMagazzino)
                .WithOptional(e => e.ProdottoOrdine)
                .WillCascadeOnDelete();
    
            modelBuilder.Entity<Provincia>()
                .Property(e => e.Nome)
                .IsUnicode(false);
    
            modelBuilder.Entity<Provincia>()
                .Property(e => e.Sigla)
                .IsUnicode(false);
    
            // Optional but cascading: deleting a Provincia deletes its Comune rows.
            modelBuilder.Entity<Provincia>()
                .HasMany(e => e.Comune)
                .WithOptional(e => e.Provincia)
                .WillCascadeOnDelete();
    
            modelBuilder.Entity<Regione>()
                .Property(e => e.Nome)
                .IsUnicode(false);
    
            modelBuilder.Entity<Sys_SettingsTipoligie>()
                .Property(e => e.Tipologia)
                .IsUnicode(false);
    
            modelBuilder.Entity<Sys_SettingsTipoligie>()
                .Property(e => e.CodSetting)
                .IsUnicode(false);
    
            modelBuilder.Entity<Sys_SettingsTipoligie>()
                .Property(e => e.ValueSetting)
                .IsUnicode(false);
    
            modelBuilder.Entity<Sys_TipologieGestite>()
                .Property(e => e.Tipologia)
                .IsUnicode(false);
    
            modelBuilder.Entity<Sys_TipologieGestite>()
                .Property(e => e.DesTipologia)
                .IsUnicode(false);
    
            modelBuilder.Entity<Vettore>()
                .Property(e => e.nome)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_attribute>()
                .Property(e => e.color)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_attribute_group>()
                .Property(e => e.group_type)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_attribute_group_lang>()
                .Property(e => e.name)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_attribute_group_lang>()
                .Property(e => e.public_name)
                .IsUnicode(false);
    
            // WPS_attribute_impact keeps weight at six decimals (20,6) but price at two (17,2). An
            // impact price of 1.234567 has room for only two of its decimals here, while
            // WPS_product_attribute.price below keeps six.
            modelBuilder.Entity<WPS_attribute_impact>()
                .Property(e => e.weight)
                .HasPrecision(20, 6);
    
            modelBuilder.Entity<WPS_attribute_impact>()
                .Property(e => e.price)
                .HasPrecision(17, 2);
    
            modelBuilder.Entity<WPS_attribute_lang>()
                .Property(e => e.name)
                .IsUnicode(false);
    
            // A product may belong to a WPS_category through idCategoria. With no cascade,
            // deleting a category nulls idCategoria on the products EF has loaded.
            modelBuilder.Entity<WPS_category>()
                .HasMany(e => e.Prodotto)
                .WithOptional(e => e.WPS_category)
                .HasForeignKey(e => e.idCategoria);
    
            modelBuilder.Entity<WPS_category_lang>()
                .Property(e => e.name)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_category_lang>()
                .Property(e => e.description)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_category_lang>()
                .Property(e => e.link_rewrite)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_category_lang>()
                .Property(e => e.meta_title)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_category_lang>()
                .Property(e => e.meta_keywords)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_category_lang>()
                .Property(e => e.meta_description)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_product_attribute>()
                .Property(e => e.reference)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_product_attribute>()
                .Property(e => e.supplier_reference)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_product_attribute>()
                .Property(e => e.location)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_product_attribute>()
                .Property(e => e.ean13)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_product_attribute>()
                .Property(e => e.upc)
                .IsUnicode(false);
    
            // wholesale_price, price, weight and unit_price_impact all use (20,6); ecotax uses
            // (17,6), which keeps the same six decimals but three fewer integer digits.
            modelBuilder.Entity<WPS_product_attribute>()
                .Property(e => e.wholesale_price)
                .HasPrecision(20, 6);
    
            modelBuilder.Entity<WPS_product_attribute>()
                .Property(e => e.price)
                .HasPrecision(20, 6);
    
            modelBuilder.Entity<WPS_product_attribute>()
                .Property(e => e.ecotax)
                .HasPrecision(17, 6);
    
            modelBuilder.Entity<WPS_product_attribute>()
                .Property(e => e.weight)
                .HasPrecision(20, 6);
    
            modelBuilder.Entity<WPS_product_attribute>()
                .Property(e => e.unit_price_impact)
                .HasPrecision(20, 6);
    
            modelBuilder.Entity<WPS_product_lang>()
                .Property(e => e.description)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_product_lang>()
                .Property(e => e.description_short)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_product_lang>()
                .Property(e => e.link_rewrite)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_product_lang>()
                .Property(e => e.meta_description)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_product_lang>()
                .Property(e => e.meta_keywords)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_product_lang>()
                .Property(e => e.meta_title)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_product_lang>()
                .Property(e => e.name)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_product_lang>()
                .Property(e => e.available_now)
                .IsUnicode(false);
    
            modelBuilder.Entity<WPS_product_lang>()
                .Property(e => e.available_later)
                .IsUnicode(false);
    
            // WPS_shop configures only its name here; every other column of that table is mapped
            // by convention.
            modelBuilder.Entity<WPS_shop>()
                .Property(e => e.name)
                .IsUnicode(false);
        }
    }
}
