-- Tables, keys and seed rows of the program's databases (GSPCoreUtenti and the company database).
-- Run by License.Script.ScriptTable on each new database: one transaction, batches split on GO lines.
-- Columns as the EF6 contexts GSDataModel and DBCoreUtenti map them (GestionaleSempliceDataModels).
-- Lines are joined with spaces before they run: comments only on lines of their own, from the first column.

CREATE TABLE [dbo].[Ass_DDT_Fatture] (
    [IdDDT] bigint NOT NULL,
    [IdFattura] bigint NOT NULL,
    CONSTRAINT [PK_Ass_DDT_Fatture] PRIMARY KEY ([IdDDT], [IdFattura])
)
GO
CREATE TABLE [dbo].[Bas_AccountEmail] (
    [IdAccount] smallint NOT NULL IDENTITY(1,1),
    [DesAccount] varchar(100) NULL,
    [Server] varchar(100) NULL,
    [Email] varchar(150) NULL,
    [Utente] varchar(100) NULL,
    [Pwd] varchar(100) NULL,
    [Oggetto] varchar(255) NULL,
    [Testo] varchar(max) NULL,
    [FlgAbilitaInvio] bit NOT NULL,
    [FlgAbilitaSSL] tinyint NULL,
    [FlgRiceviCopia] tinyint NULL,
    CONSTRAINT [PK_Bas_AccountEmail] PRIMARY KEY ([IdAccount])
)
GO
CREATE TABLE [dbo].[Bas_AspettoBeni] (
    [IdApsBeni] smallint NOT NULL IDENTITY(1,1),
    [DesAspBeni] varchar(100) NULL,
    [FlgPredefinito] tinyint NOT NULL,
    CONSTRAINT [PK_Bas_AspettoBeni] PRIMARY KEY ([IdApsBeni])
)
GO
CREATE TABLE [dbo].[Bas_CausaliTrasporto] (
    [IdCauTras] smallint NOT NULL IDENTITY(1,1),
    [DesCauTras] varchar(100) NULL,
    [FlgPredefinito] tinyint NOT NULL,
    CONSTRAINT [PK_Bas_CausaliTrasporto] PRIMARY KEY ([IdCauTras])
)
GO
CREATE TABLE [dbo].[Bas_ContoSpese] (
    [IdContoSpese] smallint NOT NULL IDENTITY(1,1),
    [DesContoSpese] varchar(100) NULL,
    CONSTRAINT [PK_Bas_ContoSpese] PRIMARY KEY ([IdContoSpese])
)
GO
CREATE TABLE [dbo].[Bas_DataBase] (
    [IdDataBase] smallint NOT NULL IDENTITY(1,1),
    [AliasDataBase] varchar(100) NOT NULL,
    [NomeDataBase] varchar(100) NOT NULL,
    [DbConnection] varchar(250) NOT NULL,
    CONSTRAINT [PK_Bas_DataBase] PRIMARY KEY ([IdDataBase])
)
GO
CREATE TABLE [dbo].[Bas_EmailTemplate] (
    [Id_Template] smallint NOT NULL IDENTITY(1,1),
    [CodTemplate] varchar(50) NULL,
    CONSTRAINT [PK_Bas_EmailTemplate] PRIMARY KEY ([Id_Template])
)
GO
CREATE TABLE [dbo].[Bas_EmailTemplateLang] (
    [Id_TemplateLang] smallint NOT NULL IDENTITY(1,1),
    [Id_Template] smallint NOT NULL,
    [Id_Lang] smallint NOT NULL,
    [Id_TipoAzione] tinyint NOT NULL,
    [Oggetto] varchar(255) NULL,
    [Testo] varchar(max) NULL,
    CONSTRAINT [PK_Bas_EmailTemplateLang] PRIMARY KEY ([Id_TemplateLang])
)
GO
CREATE TABLE [dbo].[Bas_GruppiFatturazione] (
    [IdGruppoFat] int NOT NULL IDENTITY(1,1),
    [DesGruppoFat] varchar(100) NULL,
    CONSTRAINT [PK_Bas_GruppiFatturazione] PRIMARY KEY ([IdGruppoFat])
)
GO
CREATE TABLE [dbo].[Bas_GruppiFatturazioneProdotti] (
    [IdGruppoFatDet] int NOT NULL IDENTITY(1,1),
    [IdGruppoFat] int NOT NULL,
    [idProdotto] bigint NOT NULL,
    [qta] numeric(10,2) NOT NULL,
    [prezzo] numeric(12,4) NOT NULL,
    [iva] numeric(4,2) NOT NULL,
    [sconto] numeric(5,2) NULL,
    CONSTRAINT [PK_Bas_GruppiFatturazioneProdotti] PRIMARY KEY ([IdGruppoFatDet])
)
GO
CREATE TABLE [dbo].[Bas_IncaricatoTrasporto] (
    [IdIncTras] smallint NOT NULL IDENTITY(1,1),
    [DesIncTras] varchar(100) NULL,
    [FlgPredefinito] tinyint NOT NULL,
    CONSTRAINT [PK_Bas_IncaricatoTrasporto] PRIMARY KEY ([IdIncTras])
)
GO
CREATE TABLE [dbo].[Bas_Lang] (
    [Id_lang] smallint NOT NULL,
    [Des_Lang] varchar(50) NULL,
    [iso_code] varchar(5) NULL,
    [Flg_Principale] bit NOT NULL,
    [IdNumDoc] smallint NULL,
    CONSTRAINT [PK_Bas_Lang] PRIMARY KEY ([Id_lang])
)
GO
CREATE TABLE [dbo].[Bas_LayoutStampa] (
    [IdLayout] int NOT NULL IDENTITY(1,1),
    [Nome] varchar(100) NULL,
    [Note] varchar(500) NULL,
    [IdTipoFattura] tinyint NULL,
    [IdTipoDoc] smallint NOT NULL,
    [FlgPredefinito] tinyint NOT NULL,
    CONSTRAINT [PK_Bas_LayoutStampa] PRIMARY KEY ([IdLayout])
)
GO
CREATE TABLE [dbo].[Bas_Listini] (
    [IdListino] smallint NOT NULL IDENTITY(1,1),
    [DesListino] varchar(100) NULL,
    [Percentuale] numeric(5,2) NOT NULL,
    [FlgAttivo] tinyint NOT NULL,
    CONSTRAINT [PK_Bas_Listini] PRIMARY KEY ([IdListino])
)
GO
CREATE TABLE [dbo].[Bas_Nazioni] (
    [IdNazione] smallint NOT NULL IDENTITY(1,1),
    [SiglaNazione] nvarchar(5) NULL,
    [DesNazione] varchar(100) NULL,
    CONSTRAINT [PK_Bas_Nazioni] PRIMARY KEY ([IdNazione])
)
GO
CREATE TABLE [dbo].[Bas_NumerazioneDocumenti] (
    [IdNumDoc] smallint NOT NULL IDENTITY(1,1),
    [NameNumDoc] varchar(50) NULL,
    [IdTipoDoc] smallint NOT NULL,
    [FlgAttivo] tinyint NOT NULL,
    CONSTRAINT [PK_Bas_NumerazioneDocumenti] PRIMARY KEY ([IdNumDoc])
)
GO
CREATE TABLE [dbo].[Bas_PartizioneLiquidazioneIVA] (
    [IdPartLiqIva] tinyint NOT NULL,
    [DesPartLiqIva] varchar(100) NULL,
    [IniPeriodo] varchar(5) NULL,
    [FinePeriodo] varchar(5) NULL,
    CONSTRAINT [PK_Bas_PartizioneLiquidazioneIVA] PRIMARY KEY ([IdPartLiqIva])
)
GO
CREATE TABLE [dbo].[Bas_PortoTrasporto] (
    [IdPorto] smallint NOT NULL IDENTITY(1,1),
    [DesPorto] varchar(100) NULL,
    [FlgPredefinito] tinyint NOT NULL,
    CONSTRAINT [PK_Bas_PortoTrasporto] PRIMARY KEY ([IdPorto])
)
GO
CREATE TABLE [dbo].[Bas_Regimi] (
    [IdRegime] tinyint NOT NULL,
    [EtichettaRegime] varchar(100) NULL,
    [TestoStampa] varchar(500) NULL,
    [FlgPredefinito] tinyint NOT NULL,
    CONSTRAINT [PK_Bas_Regimi] PRIMARY KEY ([IdRegime])
)
GO
CREATE TABLE [dbo].[Bas_SottoTipoFattura] (
    [IdSTFattura] tinyint NOT NULL,
    [DesSTFattura] varchar(100) NULL,
    CONSTRAINT [PK_Bas_SottoTipoFattura] PRIMARY KEY ([IdSTFattura])
)
GO
CREATE TABLE [dbo].[Bas_Spese] (
    [IdSpese] smallint NOT NULL IDENTITY(1,1),
    [DesSpese] varchar(100) NULL,
    [Importo] numeric(12,2) NOT NULL,
    [FlgAttivo] tinyint NOT NULL,
    [IdIva] int NOT NULL,
    CONSTRAINT [PK_Bas_Spese] PRIMARY KEY ([IdSpese])
)
GO
CREATE TABLE [dbo].[Bas_StatoOrdineImport] (
    [IdStOrdineImport] smallint NOT NULL,
    [Flg_Importa] bit NOT NULL,
    [Flg_Pagato] bit NOT NULL,
    [Flg_Spedito] bit NOT NULL,
    [Flg_SendEmail] bit NOT NULL,
    [Flg_SendSms] bit NOT NULL,
    [Flg_VissuOrdini] bit NOT NULL,
    [Id_EmailTemplate] smallint NULL,
    CONSTRAINT [PK_Bas_StatoOrdineImport] PRIMARY KEY ([IdStOrdineImport])
)
GO
CREATE TABLE [dbo].[Bas_StatoOrdineImport_Lang] (
    [IdStOrdineImport] smallint NOT NULL,
    [Id_Lang] smallint NOT NULL,
    [DesStOrdineImport] varchar(100) NULL,
    CONSTRAINT [PK_Bas_StatoOrdineImport_Lang] PRIMARY KEY ([IdStOrdineImport], [Id_Lang])
)
GO
CREATE TABLE [dbo].[Bas_TipoAzioni] (
    [IdTipoAzione] tinyint NOT NULL,
    [DesTipoAzione] varchar(50) NULL,
    CONSTRAINT [PK_Bas_TipoAzioni] PRIMARY KEY ([IdTipoAzione])
)
GO
CREATE TABLE [dbo].[Bas_TipoDDT] (
    [IdTipoDDT] smallint NOT NULL IDENTITY(1,1),
    [DesTipoDdt] varchar(100) NULL,
    CONSTRAINT [PK_Bas_TipoDDT] PRIMARY KEY ([IdTipoDDT])
)
GO
CREATE TABLE [dbo].[Bas_TipologiaDocumento] (
    [IdTipoDoc] smallint NOT NULL IDENTITY(1,1),
    [DesTipoDoc] varchar(100) NULL,
    CONSTRAINT [PK_Bas_TipologiaDocumento] PRIMARY KEY ([IdTipoDoc])
)
GO
CREATE TABLE [dbo].[Bas_TipologiaProdotti] (
    [IdTipoProd] tinyint NOT NULL,
    [DesTipoProd] varchar(100) NULL,
    [FlgMovMagazzino] tinyint NOT NULL,
    CONSTRAINT [PK_Bas_TipologiaProdotti] PRIMARY KEY ([IdTipoProd])
)
GO
CREATE TABLE [dbo].[Cliente] (
    [idCliente] int NOT NULL IDENTITY(1,1),
    [tipologia] smallint NULL,
    [CodCliente] varchar(50) NULL,
    [FECodIdentificativoDestinatario] nvarchar(7) NULL,
    [FEFlgViaPec] tinyint NOT NULL,
    [titolo] nvarchar(20) NULL,
    [genere] bit NULL,
    [nome] varchar(100) NULL,
    [cognome] varchar(100) NULL,
    [ragioneSociale] varchar(200) NULL,
    [piva] nvarchar(20) NULL,
    [cf] nvarchar(20) NULL,
    [nascita] date NULL,
    [tel] nvarchar(50) NULL,
    [fax] nvarchar(50) NULL,
    [cell] nvarchar(50) NULL,
    [email] nvarchar(150) NULL,
    [pec] nvarchar(150) NULL,
    [website] nvarchar(150) NULL,
    [idListino] smallint NULL,
    [idPagamento] int NULL,
    [sconto] numeric(5,2) NULL,
    [note] nvarchar(1000) NULL,
    [attivo] bit NOT NULL,
    [IdNazione] smallint NULL,
    [IdComuneNasc] int NULL,
    [WPS_id_cliente] int NULL,
    CONSTRAINT [PK_Cliente] PRIMARY KEY ([idCliente])
)
GO
CREATE TABLE [dbo].[Comune] (
    [IDComune] int NOT NULL IDENTITY(1,1),
    [Nome] varchar(100) NULL,
    [CAP] varchar(5) NULL,
    [CodCatastale] varchar(4) NULL,
    [IDProvincia] int NULL,
    [idNazione] smallint NULL,
    [Attivo] bit NOT NULL,
    CONSTRAINT [PK_Comune] PRIMARY KEY ([IDComune])
)
GO
CREATE TABLE [dbo].[Dat_AllegatiAzione] (
    [IdAllegato] int NOT NULL IDENTITY(1,1),
    [IdAzione] int NOT NULL,
    [Percorso] varchar(500) NULL,
    [DataCaricamento] datetime NULL,
    CONSTRAINT [PK_Dat_AllegatiAzione] PRIMARY KEY ([IdAllegato])
)
GO
CREATE TABLE [dbo].[Dat_AllegatiOrdine] (
    [IdAllegato] int NOT NULL IDENTITY(1,1),
    [IdOrdine] bigint NULL,
    [Percorso] varchar(500) NULL,
    [DataCaricamento] datetime NULL,
    CONSTRAINT [PK_Dat_AllegatiOrdine] PRIMARY KEY ([IdAllegato])
)
GO
CREATE TABLE [dbo].[Dat_Azioni] (
    [IdAzione] int NOT NULL IDENTITY(1,1),
    [NomeAzione] varchar(100) NULL,
    [IdTipoAzione] tinyint NOT NULL,
    [TestoAzione] varchar(max) NULL,
    [OggettoAzione] varchar(255) NULL,
    [DataAzione] datetime NOT NULL,
    [Cellulare] varchar(50) NULL,
    [Email] varchar(150) NULL,
    [DataEvasione] datetime NULL,
    [DataPreCarico] datetime NULL,
    [IdAccountEmail] smallint NULL,
    [DesEsitoAzione] varchar(1000) NULL,
    [DataIns] datetime NOT NULL,
    [IdCliente] int NULL,
    [IdFornitore] int NULL,
    [IdOrdine] bigint NULL,
    CONSTRAINT [PK_Dat_Azioni] PRIMARY KEY ([IdAzione])
)
GO
CREATE TABLE [dbo].[Dat_LayoutStampa] (
    [IdDatLayout] int NOT NULL IDENTITY(1,1),
    [IdLayout] int NOT NULL,
    [idModulo] int NOT NULL,
    [ColumnItem] int NULL,
    [Etichetta] varchar(100) NULL,
    [PosX] varchar(10) NULL,
    [PosY] varchar(10) NULL,
    [Width] varchar(10) NULL,
    [Height] varchar(10) NULL,
    [LabelFontName] varchar(50) NULL,
    [LabelFontSize] varchar(10) NULL,
    [LabelFontStyle] varchar(50) NULL,
    [TextAlign] varchar(20) NULL,
    [ElementFontName] varchar(50) NULL,
    [ElementFontSize] varchar(10) NULL,
    [ElementFontStyle] varchar(50) NULL,
    [ElementTextAlign] varchar(20) NULL,
    [Borders] varchar(50) NULL,
    [ColonnaDBProdotti] varchar(100) NULL,
    [TipoEtichetta] varchar(50) NULL,
    [GrigliaTabella] tinyint NULL,
    [CustomOption] nvarchar(500) NULL,
    CONSTRAINT [PK_Dat_LayoutStampa] PRIMARY KEY ([IdDatLayout])
)
GO
CREATE TABLE [dbo].[Dat_LiquidazioneIVA] (
    [AnnoPartLiqIva] int NOT NULL,
    [IdPartLiqIva] tinyint NOT NULL,
    [CodicePartLiqIva] varchar(10) NOT NULL,
    [Importo] numeric(12,2) NULL,
    CONSTRAINT [PK_Dat_LiquidazioneIVA] PRIMARY KEY ([AnnoPartLiqIva], [IdPartLiqIva], [CodicePartLiqIva])
)
GO
CREATE TABLE [dbo].[Dat_MessaggiRecesso] (
    [IdMessaggio] int NOT NULL IDENTITY(1,1),
    [IdOrdine] bigint NOT NULL,
    [TestoMessaggio] varchar(max) NULL,
    [DataMessaggio] datetime NOT NULL,
    [Email] varchar(150) NULL,
    [DirezioneMess] smallint NOT NULL,
    CONSTRAINT [PK_Dat_MessaggiRecesso] PRIMARY KEY ([IdMessaggio])
)
GO
CREATE TABLE [dbo].[Dat_StoricoImport] (
    [IdStorico] int NOT NULL IDENTITY(1,1),
    [NumeroOrdine] varchar(50) NULL,
    [StatoOrdine] varchar(100) NULL,
    [DataImport] datetime NOT NULL,
    [DataOrdine] datetime NOT NULL,
    CONSTRAINT [PK_Dat_StoricoImport] PRIMARY KEY ([IdStorico])
)
GO
CREATE TABLE [dbo].[Dat_Utenti] (
    [IdUtente] smallint NOT NULL IDENTITY(1,1),
    [Utente] varchar(50) NOT NULL,
    [Password] varchar(50) NOT NULL,
    [FlgAttivo] tinyint NOT NULL,
    CONSTRAINT [PK_Dat_Utenti] PRIMARY KEY ([IdUtente])
)
GO
CREATE TABLE [dbo].[FatturaAcquisto] (
    [idFatturaAcquisto] bigint NOT NULL IDENTITY(1,1),
    [numero] varchar(50) NULL,
    [protocollo] varchar(50) NULL,
    [Progressivo] bigint NULL,
    [Tipologia] tinyint NOT NULL,
    [data] date NULL,
    [imponibile] numeric(12,2) NULL,
    [imposte] numeric(12,2) NULL,
    [totale] numeric(14,2) NULL,
    [idFornitore] int NOT NULL,
    [IdNumDoc] smallint NULL,
    [Note] varchar(1000) NULL,
    [id_shop] tinyint NOT NULL,
    [ImportoDaSaldare] numeric(12,2) NULL,
    [ImportoSaldato] numeric(12,2) NULL,
    [IdFattRelativa] bigint NULL,
    [IdIndirizzoSpedizione] int NULL,
    CONSTRAINT [PK_FatturaAcquisto] PRIMARY KEY ([idFatturaAcquisto])
)
GO
CREATE TABLE [dbo].[Fornitore] (
    [idFornitore] int NOT NULL IDENTITY(1,1),
    [nome] nvarchar(100) NULL,
    [cognome] nvarchar(100) NULL,
    [ragioneSociale] nvarchar(200) NULL,
    [cf] nchar(16) NULL,
    [piva] nchar(11) NULL,
    [tel] nvarchar(50) NULL,
    [fax] nvarchar(50) NULL,
    [cell] nvarchar(50) NULL,
    [email] nvarchar(150) NULL,
    [pec] nvarchar(150) NULL,
    [website] nvarchar(150) NULL,
    [note] nvarchar(1000) NULL,
    [attivo] bit NOT NULL,
    [IdNazione] smallint NULL,
    CONSTRAINT [PK_Fornitore] PRIMARY KEY ([idFornitore])
)
GO
CREATE TABLE [dbo].[Impostazioni] (
    [chiave] nvarchar(50) NOT NULL,
    [valore] nvarchar(4000) NULL,
    CONSTRAINT [PK_Impostazioni] PRIMARY KEY ([chiave])
)
GO
CREATE TABLE [dbo].[IndirizzoCliente] (
    [idIndirizzoCliente] int NOT NULL IDENTITY(1,1),
    [indirizzo] nvarchar(160) NULL,
    [note] nvarchar(255) NULL,
    [idCliente] int NOT NULL,
    [idComune] int NULL,
    [predefinito] bit NULL,
    [attivo] bit NOT NULL,
    [Company] varchar(200) NULL,
    [indirizzo2] varchar(200) NULL,
    [Tel] varchar(50) NULL,
    [Cel] varchar(50) NULL,
    [CodFis] varchar(50) NULL,
    [PIva] varchar(50) NULL,
    [Cognome] varchar(200) NULL,
    [Nome] varchar(200) NULL,
    [IdNazione] smallint NULL,
    [WPS_id_indirizzo] int NULL,
    CONSTRAINT [PK_IndirizzoCliente] PRIMARY KEY ([idIndirizzoCliente])
)
GO
CREATE TABLE [dbo].[IndirizzoFornitore] (
    [idIndirizzoFornitore] int NOT NULL IDENTITY(1,1),
    [indirizzo] nvarchar(160) NULL,
    [note] nvarchar(255) NULL,
    [idFornitore] int NOT NULL,
    [idComune] int NULL,
    [predefinito] bit NULL,
    [attivo] bit NULL,
    CONSTRAINT [PK_IndirizzoFornitore] PRIMARY KEY ([idIndirizzoFornitore])
)
GO
CREATE TABLE [dbo].[Iva] (
    [idIva] int NOT NULL IDENTITY(1,1),
    [tasso] numeric(4,2) NOT NULL,
    [nome] nvarchar(31) NULL,
    [descrizione] nvarchar(255) NULL,
    [Natura] nvarchar(10) NULL,
    [detraibile] numeric(5,2) NULL,
    [predefinito] bit NOT NULL,
    CONSTRAINT [PK_Iva] PRIMARY KEY ([idIva])
)
GO
CREATE TABLE [dbo].[Listino] (
    [idListino] int NOT NULL IDENTITY(1,1),
    [nome] nvarchar(31) NOT NULL,
    [descrizione] nvarchar(127) NULL,
    [sconto] numeric(5,2) NULL,
    CONSTRAINT [PK_Listino] PRIMARY KEY ([idListino])
)
GO
CREATE TABLE [dbo].[Log_MovimentiMagazzino] (
    [IdMovimento] int NOT NULL IDENTITY(1,1),
    [DataMov] smalldatetime NOT NULL,
    [segno] tinyint NOT NULL,
    [id_product] bigint NOT NULL,
    [id_product_attribute] int NOT NULL,
    [id_shop] tinyint NOT NULL,
    [id_shop_group] tinyint NOT NULL,
    [quantity] int NOT NULL,
    CONSTRAINT [PK_Log_MovimentiMagazzino] PRIMARY KEY ([IdMovimento])
)
GO
CREATE TABLE [dbo].[Misura] (
    [IdMisura] smallint NOT NULL IDENTITY(1,1),
    [sigla] nvarchar(5) NOT NULL,
    [descrizione] nvarchar(127) NULL,
    CONSTRAINT [PK_Misura] PRIMARY KEY ([IdMisura])
)
GO
CREATE TABLE [dbo].[MovimentoMagazzino] (
    [idMovimento] bigint NOT NULL IDENTITY(1,1),
    [idProdotto] bigint NULL,
    [idTipoMovimento] int NULL,
    [data] datetime NOT NULL,
    [qta] numeric(10,2) NULL,
    [lotto] nvarchar(50) NULL,
    [scadenza] date NULL,
    [causale] nvarchar(140) NULL,
    [segno] bit NULL,
    [idCliente] int NULL,
    [idFornitore] bigint NULL,
    [idFatturaAcquisto] bigint NULL,
    [idDocumentoVendita] bigint NULL,
    [prezzoAcquisto] numeric(12,2) NULL,
    [prezzoVendita] numeric(12,2) NULL,
    [IdProdOrdine] int NULL,
    [IdFAProdotto] int NULL,
    [Id_Product_Attribute] int NOT NULL,
    [DesMovimento] varchar(500) NULL,
    [id_shop] tinyint NOT NULL,
    CONSTRAINT [PK_MovimentoMagazzino] PRIMARY KEY ([idMovimento])
)
GO
CREATE TABLE [dbo].[Ordine] (
    [idOrdine] bigint NOT NULL IDENTITY(1,1),
    [tipologia] tinyint NOT NULL,
    [dataOrdine] datetime NULL,
    [numero] bigint NULL,
    [imponibile] numeric(12,4) NULL,
    [imposta] numeric(12,4) NULL,
    [totale] numeric(14,2) NULL,
    [sconto] numeric(5,2) NULL,
    [scontoprodotti] numeric(5,2) NULL,
    [spedizione] numeric(12,2) NULL,
    [spedizionedocumentata] bit NULL,
    [peso] numeric(12,2) NULL,
    [colli] int NULL,
    [idCliente] int NULL,
    [idIndirizzoFatturazione] int NULL,
    [idIndirizzoSpedizione] int NULL,
    [idListino] smallint NULL,
    [idVettore] int NULL,
    [note] varchar(1048) NULL,
    [idOrdineRelativo] bigint NULL,
    [idLang] smallint NULL,
    [WPS_IdOrdine] int NULL,
    [DatSendMail] datetime NULL,
    [EmailCliente] varchar(150) NULL,
    [IdNumDoc] smallint NULL,
    [Protocollo] varchar(30) NULL,
    [IdSpese] smallint NULL,
    [IdRegime] tinyint NULL,
    [ImportoSpese] numeric(12,2) NULL,
    [IdIvaSpese] int NULL,
    [ImportoDaSaldare] numeric(12,2) NULL,
    [ImportoSaldato] numeric(12,2) NULL,
    [IdPorto] smallint NULL,
    [IdCauTras] smallint NULL,
    [IdIncTras] smallint NULL,
    [IdApsBeni] smallint NULL,
    [IdSTFattura] tinyint NULL,
    [DataOraIniTrasp] datetime NULL,
    [pesoNetto] numeric(12,2) NULL,
    [Annotazioni] varchar(500) NULL,
    [IdTipoDDT] smallint NULL,
    [FlgOrdineOnline] tinyint NOT NULL,
    [DataImport] datetime NULL,
    [DataSca] date NULL,
    [IdStOrdineImport] smallint NULL,
    [DataArrivo] date NULL,
    [TrackSpedizione] varchar(25) NULL,
    [EsitoRecesso] tinyint NULL,
    [DataMailEvasione] date NULL,
    [DataMailMagazzino] date NULL,
    [DatExportZucchetti] varchar(10) NULL,
    [RecessoRifFattura] varchar(50) NULL,
    [id_shop] tinyint NOT NULL,
    [RifeOrdine] nvarchar(10) NULL,
-- FlgDocEsenteIva: read by the program's own SQL (the prints), mapped by no entity; the default fills it.
    [FlgDocEsenteIva] tinyint NOT NULL DEFAULT 0,
    CONSTRAINT [PK_Ordine] PRIMARY KEY ([idOrdine])
)
GO
CREATE TABLE [dbo].[Pagamento] (
    [idPagamento] bigint NOT NULL IDENTITY(1,1),
    [data] date NULL,
    [importo] numeric(14,2) NULL,
    [idTipoPagamento] int NULL,
    [note] nvarchar(255) NULL,
    [idOrdine] bigint NULL,
    [idFatturaAcquisto] bigint NULL,
    [saldato] tinyint NULL,
    [FlgAcconto] tinyint NOT NULL,
    [id_shop] tinyint NOT NULL,
    [softdeleted] bit NOT NULL,
    CONSTRAINT [PK_Pagamento] PRIMARY KEY ([idPagamento])
)
GO
CREATE TABLE [dbo].[Prodotto] (
    [idProdotto] bigint NOT NULL IDENTITY(1,1),
    [nome] varchar(500) NULL,
    [descrizione] nvarchar(255) NULL,
    [riferimento] varchar(100) NULL,
    [ean] varchar(50) NULL,
    [tipologia] tinyint NOT NULL,
    [prezzo] decimal(20,6) NULL,
    [idIva] int NOT NULL,
    [raee] numeric(8,2) NULL,
    [sconto] numeric(5,2) NULL,
    [misura] nvarchar(5) NULL,
    [idProduttore] int NULL,
    [idFornitore] int NULL,
    [idCategoria] int NULL,
    [peso] numeric(18,2) NULL,
    [l] numeric(18,2) NULL,
    [w] numeric(18,2) NULL,
    [h] numeric(18,2) NULL,
    [attivo] bit NULL,
    [idMisura] smallint NULL,
    [CodRifFornitore] varchar(100) NULL,
    [CostoAcquisto] decimal(12,4) NULL,
    [IdIvaAcquisto] int NULL,
    [ScortaMinima] int NULL,
    [WPS_id_product] bigint NULL,
    CONSTRAINT [PK_Prodotto] PRIMARY KEY ([idProdotto])
)
GO
CREATE TABLE [dbo].[ProdottoFatturaAcquisto] (
    [IdFAProdotto] int NOT NULL IDENTITY(1,1),
    [idFatturaAcquisto] bigint NOT NULL,
    [idProdotto] bigint NULL,
    [idTipoMovimento] int NULL,
    [qta] numeric(10,2) NULL,
    [prezzo] numeric(12,4) NULL,
    [iva] numeric(4,2) NULL,
    [IdContoSpese] smallint NULL,
    [Id_Product_Attribute] int NULL,
    [Nome] varchar(1000) NULL,
    [IdTipologiaRow] smallint NULL,
    CONSTRAINT [PK_ProdottoFatturaAcquisto] PRIMARY KEY ([IdFAProdotto])
)
GO
CREATE TABLE [dbo].[ProdottoListino] (
    [idProdotto] bigint NOT NULL,
    [idListino] int NOT NULL,
    [prezzo] numeric(12,4) NULL,
    CONSTRAINT [PK_ProdottoListino] PRIMARY KEY ([idProdotto], [idListino])
)
GO
CREATE TABLE [dbo].[ProdottoOrdine] (
    [IdProdOrdine] int NOT NULL IDENTITY(1,1),
    [idOrdine] bigint NOT NULL,
    [idProdotto] bigint NULL,
    [nome] varchar(1000) NULL,
    [riferimento] varchar(100) NULL,
    [ean] varchar(50) NULL,
    [qta] numeric(10,2) NULL,
    [prezzo] numeric(12,4) NULL,
    [PrezzoLordo] numeric(12,4) NULL,
    [sconto] numeric(5,2) NULL,
    [raee] numeric(8,2) NULL,
    [iva] numeric(4,2) NULL,
    [detraibile] numeric(5,2) NULL,
    [Imponibile] numeric(12,4) NULL,
    [Lordo] numeric(12,4) NULL,
    [ImportoSconto] numeric(12,4) NULL,
    [lotto] nvarchar(50) NULL,
    [scadenza] date NULL,
    [IdDDT] bigint NULL,
    [IdTipologiaRow] smallint NULL,
    [IdFatturaDacconto] bigint NULL,
    [IdProdOrdineCollegato] int NULL,
    [SiglaMisura] varchar(5) NULL,
    [CodProdFornitore] varchar(100) NULL,
    [CodRifFornitore] varchar(100) NULL,
    [Note] varchar(1000) NULL,
    [ConformitaRecesso] varchar(500) NULL,
    [Id_Product_Attribute] int NOT NULL,
    [FlgOrdineOnline] tinyint NOT NULL,
    [DataSca] date NULL,
    [DataRit] date NULL,
    CONSTRAINT [PK_ProdottoOrdine] PRIMARY KEY ([IdProdOrdine])
)
GO
CREATE TABLE [dbo].[Produttore] (
    [idProduttore] int NOT NULL IDENTITY(1,1),
    [WPS_id_manufacturer] int NULL,
    [name] nvarchar(64) NULL,
    CONSTRAINT [PK_Produttore] PRIMARY KEY ([idProduttore])
)
GO
CREATE TABLE [dbo].[project] (
    [Versione] tinyint NOT NULL,
    CONSTRAINT [PK_project] PRIMARY KEY ([Versione])
)
GO
CREATE TABLE [dbo].[Provincia] (
    [IDProvincia] int NOT NULL IDENTITY(1,1),
    [Nome] varchar(100) NULL,
    [Sigla] varchar(2) NULL,
    CONSTRAINT [PK_Provincia] PRIMARY KEY ([IDProvincia])
)
GO
CREATE TABLE [dbo].[Regione] (
    [IDRegione] int NOT NULL IDENTITY(1,1),
    [Nome] varchar(100) NULL,
    CONSTRAINT [PK_Regione] PRIMARY KEY ([IDRegione])
)
GO
CREATE TABLE [dbo].[Sys_SettingsTipoligie] (
    [Tipologia] varchar(50) NOT NULL,
    [CodSetting] varchar(50) NOT NULL,
    [ValueSetting] varchar(500) NULL,
    CONSTRAINT [PK_Sys_SettingsTipoligie] PRIMARY KEY ([Tipologia], [CodSetting])
)
GO
CREATE TABLE [dbo].[Sys_TipologieGestite] (
    [Tipologia] varchar(50) NOT NULL,
    [DesTipologia] varchar(100) NULL,
    CONSTRAINT [PK_Sys_TipologieGestite] PRIMARY KEY ([Tipologia])
)
GO
CREATE TABLE [dbo].[TipoMovimento] (
    [idTipoMovimento] int NOT NULL IDENTITY(1,1),
    [codice] nvarchar(10) NULL,
    [causale] nvarchar(100) NULL,
    [segno] bit NULL,
    [predefinito] bit NULL,
    CONSTRAINT [PK_TipoMovimento] PRIMARY KEY ([idTipoMovimento])
)
GO
CREATE TABLE [dbo].[TipoPagamento] (
    [idTipoPagamento] int NOT NULL IDENTITY(1,1),
    [nome] nvarchar(100) NULL,
    [descrizione] nvarchar(255) NULL,
    [predefinito] bit NOT NULL,
    CONSTRAINT [PK_TipoPagamento] PRIMARY KEY ([idTipoPagamento])
)
GO
CREATE TABLE [dbo].[Vettore] (
    [idVettore] int NOT NULL IDENTITY(1,1),
    [nome] varchar(100) NULL,
    [predefinito] bit NOT NULL,
    CONSTRAINT [PK_Vettore] PRIMARY KEY ([idVettore])
)
GO
CREATE TABLE [dbo].[WPS_attribute] (
    [id_attribute] int NOT NULL IDENTITY(1,1),
    [id_attribute_group] int NOT NULL,
    [WPS_id_attribute] int NOT NULL,
    [color] varchar(32) NULL,
    CONSTRAINT [PK_WPS_attribute] PRIMARY KEY ([id_attribute])
)
GO
CREATE TABLE [dbo].[WPS_attribute_group] (
    [id_attribute_group] int NOT NULL IDENTITY(1,1),
    [WPS_id_attribute_group] int NOT NULL,
    [group_type] varchar(32) NULL,
    CONSTRAINT [PK_WPS_attribute_group] PRIMARY KEY ([id_attribute_group])
)
GO
CREATE TABLE [dbo].[WPS_attribute_group_lang] (
    [id_attribute_group] int NOT NULL,
    [id_lang] smallint NOT NULL,
    [WPS_id_attribute_group] int NOT NULL,
    [WPS_id_lang] int NOT NULL,
    [name] varchar(128) NULL,
    [public_name] varchar(64) NULL,
    CONSTRAINT [PK_WPS_attribute_group_lang] PRIMARY KEY ([id_attribute_group], [id_lang])
)
GO
CREATE TABLE [dbo].[WPS_attribute_group_shop] (
    [id_attribute_group] int NOT NULL,
    [id_shop] tinyint NOT NULL,
    [WPS_id_attribute_group] int NOT NULL,
    [WPS_id_shop] int NOT NULL,
    CONSTRAINT [PK_WPS_attribute_group_shop] PRIMARY KEY ([id_attribute_group], [id_shop])
)
GO
CREATE TABLE [dbo].[WPS_attribute_impact] (
    [id_attribute_impact] int NOT NULL IDENTITY(1,1),
    [id_product] bigint NOT NULL,
    [id_attribute] int NOT NULL,
    [weight] decimal(20,6) NOT NULL,
    [price] decimal(17,2) NOT NULL,
    CONSTRAINT [PK_WPS_attribute_impact] PRIMARY KEY ([id_attribute_impact])
)
GO
CREATE TABLE [dbo].[WPS_attribute_lang] (
    [id_attribute] int NOT NULL,
    [id_lang] smallint NOT NULL,
    [WPS_id_attribute] int NOT NULL,
    [WPS_id_lang] int NOT NULL,
    [name] varchar(128) NULL,
    CONSTRAINT [PK_WPS_attribute_lang] PRIMARY KEY ([id_attribute], [id_lang])
)
GO
CREATE TABLE [dbo].[WPS_attribute_shop] (
    [id_attribute] int NOT NULL,
    [id_shop] tinyint NOT NULL,
    [WPS_id_attribute] int NOT NULL,
    [WPS_id_shop] int NOT NULL,
    CONSTRAINT [PK_WPS_attribute_shop] PRIMARY KEY ([id_attribute], [id_shop])
)
GO
CREATE TABLE [dbo].[WPS_category] (
    [id_category] int NOT NULL IDENTITY(1,1),
    [WPS_id_category] int NOT NULL,
    [id_parent] int NOT NULL,
    [id_shop_default] tinyint NOT NULL,
    CONSTRAINT [PK_WPS_category] PRIMARY KEY ([id_category])
)
GO
CREATE TABLE [dbo].[WPS_category_group] (
    [id_category] int NOT NULL,
    [id_group] int NOT NULL,
    [WPS_id_category] int NOT NULL,
    [WPS_id_group] int NOT NULL,
    CONSTRAINT [PK_WPS_category_group] PRIMARY KEY ([id_category], [id_group])
)
GO
CREATE TABLE [dbo].[WPS_category_lang] (
    [id_category] int NOT NULL,
    [id_shop] tinyint NOT NULL,
    [id_lang] smallint NOT NULL,
    [WPS_id_category] int NOT NULL,
    [WPS_id_shop] int NOT NULL,
    [WPS_id_lang] int NOT NULL,
    [name] varchar(128) NULL,
    [description] varchar(max) NULL,
    [link_rewrite] varchar(128) NULL,
    [meta_title] varchar(255) NULL,
    [meta_keywords] varchar(255) NULL,
    [meta_description] varchar(512) NULL,
    CONSTRAINT [PK_WPS_category_lang] PRIMARY KEY ([id_category], [id_shop], [id_lang])
)
GO
CREATE TABLE [dbo].[WPS_category_product] (
    [id_category] int NOT NULL,
    [id_product] bigint NOT NULL,
    [WPS_id_category] int NOT NULL,
    [WPS_id_product] bigint NOT NULL,
    [position] int NOT NULL,
    CONSTRAINT [PK_WPS_category_product] PRIMARY KEY ([id_category], [id_product])
)
GO
CREATE TABLE [dbo].[WPS_category_shop] (
    [id_category] int NOT NULL,
    [id_shop] tinyint NOT NULL,
    [WPS_id_category] int NOT NULL,
    [WPS_id_shop] int NOT NULL,
    [position] int NOT NULL,
    CONSTRAINT [PK_WPS_category_shop] PRIMARY KEY ([id_category], [id_shop])
)
GO
CREATE TABLE [dbo].[WPS_product_attribute] (
    [id_product_attribute] int NOT NULL IDENTITY(1,1),
    [id_product] bigint NOT NULL,
    [reference] varchar(64) NULL,
    [supplier_reference] varchar(64) NULL,
    [location] varchar(64) NULL,
    [isbn] nvarchar(32) NULL,
    [ean13] varchar(13) NULL,
    [upc] varchar(12) NULL,
    [wholesale_price] decimal(20,6) NOT NULL,
    [price] decimal(20,6) NOT NULL,
    [ecotax] decimal(17,6) NOT NULL,
    [quantity] int NOT NULL,
    [weight] decimal(20,6) NOT NULL,
    [unit_price_impact] decimal(20,6) NOT NULL,
    [low_stock_threshold] int NULL,
    [low_stock_alert] tinyint NOT NULL,
    [default_on] tinyint NULL,
    [minimal_quantity] int NOT NULL,
    [available_date] date NULL,
    [WPS_id_product_attribute] int NULL,
    [WPS_id_product] int NULL,
    CONSTRAINT [PK_WPS_product_attribute] PRIMARY KEY ([id_product_attribute])
)
GO
CREATE TABLE [dbo].[WPS_product_attribute_combination] (
    [id_attribute] int NOT NULL,
    [id_product_attribute] int NOT NULL,
    [WPS_id_attribute] int NOT NULL,
    [WPS_id_product_attribute] int NOT NULL,
    CONSTRAINT [PK_WPS_product_attribute_combination] PRIMARY KEY ([id_attribute], [id_product_attribute])
)
GO
CREATE TABLE [dbo].[WPS_product_lang] (
    [id_product] bigint NOT NULL,
    [id_shop] tinyint NOT NULL,
    [id_lang] tinyint NOT NULL,
    [WPS_id_product] bigint NOT NULL,
    [WPS_id_shop] int NOT NULL,
    [WPS_id_lang] int NOT NULL,
    [name] varchar(128) NULL,
    [description] varchar(max) NULL,
    [description_short] varchar(max) NULL,
    [link_rewrite] varchar(128) NULL,
    [meta_description] varchar(512) NULL,
    [meta_keywords] varchar(255) NULL,
    [meta_title] varchar(255) NULL,
    [available_now] varchar(255) NULL,
    [available_later] varchar(255) NULL,
    CONSTRAINT [PK_WPS_product_lang] PRIMARY KEY ([id_product], [id_shop], [id_lang])
)
GO
CREATE TABLE [dbo].[WPS_shop] (
    [id_shop] tinyint NOT NULL,
    [name] varchar(100) NULL,
    [WPS_id_shop] tinyint NULL,
    CONSTRAINT [PK_WPS_shop] PRIMARY KEY ([id_shop])
)
GO
CREATE TABLE [dbo].[WPS_stock_available] (
    [id_stock_available] int NOT NULL IDENTITY(1,1),
    [WPS_id_stock_available] int NOT NULL,
    [id_product] bigint NOT NULL,
    [id_product_attribute] int NOT NULL,
    [id_shop] tinyint NOT NULL,
    [quantity] int NOT NULL,
    CONSTRAINT [PK_WPS_stock_available] PRIMARY KEY ([id_stock_available])
)
GO

-- Foreign keys: only the cascades the program's deletes rely on (a document, customer, supplier,
-- billing group or action is deleted without loading its rows, which go with it).
ALTER TABLE [dbo].[Ass_DDT_Fatture] ADD CONSTRAINT [FK_Ass_DDT_Fatture_Ordine_IdFattura] FOREIGN KEY ([IdFattura]) REFERENCES [dbo].[Ordine] ([idOrdine]) ON DELETE CASCADE
GO
ALTER TABLE [dbo].[ProdottoOrdine] ADD CONSTRAINT [FK_ProdottoOrdine_Ordine] FOREIGN KEY ([idOrdine]) REFERENCES [dbo].[Ordine] ([idOrdine]) ON DELETE CASCADE
GO
ALTER TABLE [dbo].[Pagamento] ADD CONSTRAINT [FK_Pagamento_Ordine] FOREIGN KEY ([idOrdine]) REFERENCES [dbo].[Ordine] ([idOrdine]) ON DELETE CASCADE
GO
ALTER TABLE [dbo].[Pagamento] ADD CONSTRAINT [FK_Pagamento_FatturaAcquisto] FOREIGN KEY ([idFatturaAcquisto]) REFERENCES [dbo].[FatturaAcquisto] ([idFatturaAcquisto]) ON DELETE CASCADE
GO
ALTER TABLE [dbo].[ProdottoFatturaAcquisto] ADD CONSTRAINT [FK_ProdottoFatturaAcquisto_FatturaAcquisto] FOREIGN KEY ([idFatturaAcquisto]) REFERENCES [dbo].[FatturaAcquisto] ([idFatturaAcquisto]) ON DELETE CASCADE
GO
ALTER TABLE [dbo].[MovimentoMagazzino] ADD CONSTRAINT [FK_MovimentoMagazzino_ProdottoOrdine] FOREIGN KEY ([IdProdOrdine]) REFERENCES [dbo].[ProdottoOrdine] ([IdProdOrdine]) ON DELETE CASCADE
GO
ALTER TABLE [dbo].[MovimentoMagazzino] ADD CONSTRAINT [FK_MovimentoMagazzino_ProdottoFatturaAcquisto] FOREIGN KEY ([IdFAProdotto]) REFERENCES [dbo].[ProdottoFatturaAcquisto] ([IdFAProdotto]) ON DELETE CASCADE
GO
ALTER TABLE [dbo].[IndirizzoCliente] ADD CONSTRAINT [FK_IndirizzoCliente_Cliente] FOREIGN KEY ([idCliente]) REFERENCES [dbo].[Cliente] ([idCliente]) ON DELETE CASCADE
GO
ALTER TABLE [dbo].[IndirizzoFornitore] ADD CONSTRAINT [FK_IndirizzoFornitore_Fornitore] FOREIGN KEY ([idFornitore]) REFERENCES [dbo].[Fornitore] ([idFornitore]) ON DELETE CASCADE
GO
ALTER TABLE [dbo].[Bas_GruppiFatturazioneProdotti] ADD CONSTRAINT [FK_Bas_GruppiFatturazioneProdotti_Bas_GruppiFatturazione] FOREIGN KEY ([IdGruppoFat]) REFERENCES [dbo].[Bas_GruppiFatturazione] ([IdGruppoFat]) ON DELETE CASCADE
GO
ALTER TABLE [dbo].[Dat_AllegatiAzione] ADD CONSTRAINT [FK_Dat_AllegatiAzione_Dat_Azioni] FOREIGN KEY ([IdAzione]) REFERENCES [dbo].[Dat_Azioni] ([IdAzione]) ON DELETE CASCADE
GO

-- Seed rows. The database version first: ValidaDatabase reads the first column of dbo.project.
INSERT INTO [dbo].[project] ([Versione]) VALUES (1)
GO
-- The company databases FrmSelNegozio lists (read from GSPCoreUtenti); DbConnection is the server.
SET IDENTITY_INSERT [dbo].[Bas_DataBase] ON
INSERT INTO [dbo].[Bas_DataBase] ([IdDataBase], [AliasDataBase], [NomeDataBase], [DbConnection]) VALUES (1, 'negozio', 'GSPNegozio', '127.0.0.1')
SET IDENTITY_INSERT [dbo].[Bas_DataBase] OFF
GO
-- Document types, ids of PrivateModels.Enum.TipologiaDocumenti.
SET IDENTITY_INSERT [dbo].[Bas_TipologiaDocumento] ON
INSERT INTO [dbo].[Bas_TipologiaDocumento] ([IdTipoDoc], [DesTipoDoc]) VALUES (1, 'Fattura di vendita')
INSERT INTO [dbo].[Bas_TipologiaDocumento] ([IdTipoDoc], [DesTipoDoc]) VALUES (2, 'Nota di credito')
INSERT INTO [dbo].[Bas_TipologiaDocumento] ([IdTipoDoc], [DesTipoDoc]) VALUES (3, 'Preventivo')
INSERT INTO [dbo].[Bas_TipologiaDocumento] ([IdTipoDoc], [DesTipoDoc]) VALUES (4, 'Fattura di acquisto')
INSERT INTO [dbo].[Bas_TipologiaDocumento] ([IdTipoDoc], [DesTipoDoc]) VALUES (5, 'Reso a fornitore')
INSERT INTO [dbo].[Bas_TipologiaDocumento] ([IdTipoDoc], [DesTipoDoc]) VALUES (6, 'Documento di trasporto')
INSERT INTO [dbo].[Bas_TipologiaDocumento] ([IdTipoDoc], [DesTipoDoc]) VALUES (7, 'Ordine')
INSERT INTO [dbo].[Bas_TipologiaDocumento] ([IdTipoDoc], [DesTipoDoc]) VALUES (8, 'Recesso')
INSERT INTO [dbo].[Bas_TipologiaDocumento] ([IdTipoDoc], [DesTipoDoc]) VALUES (10, 'Ricevuta fiscale')
SET IDENTITY_INSERT [dbo].[Bas_TipologiaDocumento] OFF
GO
-- One numbering series per document type; the name is appended to the document number (12/A).
INSERT INTO [dbo].[Bas_NumerazioneDocumenti] ([NameNumDoc], [IdTipoDoc], [FlgAttivo]) VALUES ('/A', 1, 1)
INSERT INTO [dbo].[Bas_NumerazioneDocumenti] ([NameNumDoc], [IdTipoDoc], [FlgAttivo]) VALUES ('/A', 2, 1)
INSERT INTO [dbo].[Bas_NumerazioneDocumenti] ([NameNumDoc], [IdTipoDoc], [FlgAttivo]) VALUES ('/A', 3, 1)
INSERT INTO [dbo].[Bas_NumerazioneDocumenti] ([NameNumDoc], [IdTipoDoc], [FlgAttivo]) VALUES ('/A', 4, 1)
INSERT INTO [dbo].[Bas_NumerazioneDocumenti] ([NameNumDoc], [IdTipoDoc], [FlgAttivo]) VALUES ('/A', 5, 1)
INSERT INTO [dbo].[Bas_NumerazioneDocumenti] ([NameNumDoc], [IdTipoDoc], [FlgAttivo]) VALUES ('/A', 6, 1)
INSERT INTO [dbo].[Bas_NumerazioneDocumenti] ([NameNumDoc], [IdTipoDoc], [FlgAttivo]) VALUES ('/A', 7, 1)
INSERT INTO [dbo].[Bas_NumerazioneDocumenti] ([NameNumDoc], [IdTipoDoc], [FlgAttivo]) VALUES ('/A', 8, 1)
INSERT INTO [dbo].[Bas_NumerazioneDocumenti] ([NameNumDoc], [IdTipoDoc], [FlgAttivo]) VALUES ('/A', 10, 1)
GO
-- Invoice subtypes, ids of PrivateModels.Enum.SottoTipoFattura.
INSERT INTO [dbo].[Bas_SottoTipoFattura] ([IdSTFattura], [DesSTFattura]) VALUES (1, 'Fattura immediata')
INSERT INTO [dbo].[Bas_SottoTipoFattura] ([IdSTFattura], [DesSTFattura]) VALUES (2, 'Fattura accompagnatoria')
INSERT INTO [dbo].[Bas_SottoTipoFattura] ([IdSTFattura], [DesSTFattura]) VALUES (3, 'Fattura differita')
INSERT INTO [dbo].[Bas_SottoTipoFattura] ([IdSTFattura], [DesSTFattura]) VALUES (4, 'Fattura di acconto')
GO
INSERT INTO [dbo].[Iva] ([tasso], [nome], [descrizione], [Natura], [detraibile], [predefinito]) VALUES (22, N'Iva 22%', N'Aliquota ordinaria', NULL, 100, 1)
INSERT INTO [dbo].[Iva] ([tasso], [nome], [descrizione], [Natura], [detraibile], [predefinito]) VALUES (10, N'Iva 10%', N'Aliquota ridotta', NULL, 100, 0)
INSERT INTO [dbo].[Iva] ([tasso], [nome], [descrizione], [Natura], [detraibile], [predefinito]) VALUES (4, N'Iva 4%', N'Aliquota minima', NULL, 100, 0)
INSERT INTO [dbo].[Iva] ([tasso], [nome], [descrizione], [Natura], [detraibile], [predefinito]) VALUES (0, N'Esente Iva', N'Operazione esente art. 10 DPR 633/72', N'N4', 100, 0)
GO
INSERT INTO [dbo].[TipoPagamento] ([nome], [descrizione], [predefinito]) VALUES (N'Contanti', N'Pagamento in contanti', 1)
INSERT INTO [dbo].[TipoPagamento] ([nome], [descrizione], [predefinito]) VALUES (N'Bonifico bancario', N'Pagamento con bonifico bancario', 0)
INSERT INTO [dbo].[TipoPagamento] ([nome], [descrizione], [predefinito]) VALUES (N'Carta di credito', N'Pagamento con carta di credito', 0)
GO
INSERT INTO [dbo].[Misura] ([sigla], [descrizione]) VALUES (N'pz', N'Pezzi')
INSERT INTO [dbo].[Misura] ([sigla], [descrizione]) VALUES (N'kg', N'Chilogrammi')
GO
-- Stock movement types: segno 1 loads stock, 0 unloads it; one default per sign.
INSERT INTO [dbo].[TipoMovimento] ([codice], [causale], [segno], [predefinito]) VALUES (N'CAR', N'Carico', 1, 1)
INSERT INTO [dbo].[TipoMovimento] ([codice], [causale], [segno], [predefinito]) VALUES (N'SCA', N'Scarico', 0, 1)
GO
INSERT INTO [dbo].[Bas_Nazioni] ([SiglaNazione], [DesNazione]) VALUES (N'IT', 'Italia')
GO
INSERT INTO [dbo].[Bas_Lang] ([Id_lang], [Des_Lang], [iso_code], [Flg_Principale], [IdNumDoc]) VALUES (1, 'Italiano', 'it', 1, NULL)
GO
INSERT INTO [dbo].[Bas_Listini] ([DesListino], [Percentuale], [FlgAttivo]) VALUES ('Listino base', 0, 1)
GO
-- Special VAT regimes: the text is printed on the invoices that use them.
INSERT INTO [dbo].[Bas_Regimi] ([IdRegime], [EtichettaRegime], [TestoStampa], [FlgPredefinito]) VALUES (1, 'Regime forfettario', 'Operazione senza applicazione dell''IVA ai sensi dell''art. 1, commi 54-89, Legge n. 190/2014', 1)
INSERT INTO [dbo].[Bas_Regimi] ([IdRegime], [EtichettaRegime], [TestoStampa], [FlgPredefinito]) VALUES (2, 'Contribuenti minimi', 'Operazione senza applicazione dell''IVA ai sensi dell''art. 27, commi 1 e 2, D.L. n. 98/2011', 0)
GO
-- Action types: 1 note, 2 e-mail, 3 SMS.
INSERT INTO [dbo].[Bas_TipoAzioni] ([IdTipoAzione], [DesTipoAzione]) VALUES (1, 'Nota')
INSERT INTO [dbo].[Bas_TipoAzioni] ([IdTipoAzione], [DesTipoAzione]) VALUES (2, 'Email')
INSERT INTO [dbo].[Bas_TipoAzioni] ([IdTipoAzione], [DesTipoAzione]) VALUES (3, 'SMS')
GO
-- Product types as the shop import uses them: 0 product (moves stock), 1 service, 2 discount,
-- 3 shipping, 4 surcharge.
INSERT INTO [dbo].[Bas_TipologiaProdotti] ([IdTipoProd], [DesTipoProd], [FlgMovMagazzino]) VALUES (0, 'Prodotto', 1)
INSERT INTO [dbo].[Bas_TipologiaProdotti] ([IdTipoProd], [DesTipoProd], [FlgMovMagazzino]) VALUES (1, 'Servizio', 0)
INSERT INTO [dbo].[Bas_TipologiaProdotti] ([IdTipoProd], [DesTipoProd], [FlgMovMagazzino]) VALUES (2, 'Sconto', 0)
INSERT INTO [dbo].[Bas_TipologiaProdotti] ([IdTipoProd], [DesTipoProd], [FlgMovMagazzino]) VALUES (3, 'Spedizione', 0)
INSERT INTO [dbo].[Bas_TipologiaProdotti] ([IdTipoProd], [DesTipoProd], [FlgMovMagazzino]) VALUES (4, 'Supplemento', 0)
GO
INSERT INTO [dbo].[Vettore] ([nome], [predefinito]) VALUES ('Corriere', 1)
GO
INSERT INTO [dbo].[Bas_CausaliTrasporto] ([DesCauTras], [FlgPredefinito]) VALUES ('Vendita', 1)
INSERT INTO [dbo].[Bas_PortoTrasporto] ([DesPorto], [FlgPredefinito]) VALUES ('Franco', 1)
INSERT INTO [dbo].[Bas_IncaricatoTrasporto] ([DesIncTras], [FlgPredefinito]) VALUES ('Mittente', 1)
INSERT INTO [dbo].[Bas_AspettoBeni] ([DesAspBeni], [FlgPredefinito]) VALUES ('Scatola', 1)
GO
INSERT INTO [dbo].[WPS_shop] ([id_shop], [name], [WPS_id_shop]) VALUES (1, 'Negozio online', 1)
GO
-- Order states of the shop (its ids), as the import finds them; it updates them from the shop.
INSERT INTO [dbo].[Bas_StatoOrdineImport] ([IdStOrdineImport], [Flg_Importa], [Flg_Pagato], [Flg_Spedito], [Flg_SendEmail], [Flg_SendSms], [Flg_VissuOrdini], [Id_EmailTemplate]) VALUES (2, 1, 1, 0, 0, 0, 1, NULL)
INSERT INTO [dbo].[Bas_StatoOrdineImport] ([IdStOrdineImport], [Flg_Importa], [Flg_Pagato], [Flg_Spedito], [Flg_SendEmail], [Flg_SendSms], [Flg_VissuOrdini], [Id_EmailTemplate]) VALUES (3, 1, 1, 0, 0, 0, 1, NULL)
INSERT INTO [dbo].[Bas_StatoOrdineImport] ([IdStOrdineImport], [Flg_Importa], [Flg_Pagato], [Flg_Spedito], [Flg_SendEmail], [Flg_SendSms], [Flg_VissuOrdini], [Id_EmailTemplate]) VALUES (4, 0, 1, 1, 0, 0, 1, NULL)
INSERT INTO [dbo].[Bas_StatoOrdineImport] ([IdStOrdineImport], [Flg_Importa], [Flg_Pagato], [Flg_Spedito], [Flg_SendEmail], [Flg_SendSms], [Flg_VissuOrdini], [Id_EmailTemplate]) VALUES (5, 0, 1, 1, 0, 0, 1, NULL)
INSERT INTO [dbo].[Bas_StatoOrdineImport] ([IdStOrdineImport], [Flg_Importa], [Flg_Pagato], [Flg_Spedito], [Flg_SendEmail], [Flg_SendSms], [Flg_VissuOrdini], [Id_EmailTemplate]) VALUES (6, 0, 0, 0, 0, 0, 1, NULL)
INSERT INTO [dbo].[Bas_StatoOrdineImport_Lang] ([IdStOrdineImport], [Id_Lang], [DesStOrdineImport]) VALUES (2, 1, 'Pagamento accettato')
INSERT INTO [dbo].[Bas_StatoOrdineImport_Lang] ([IdStOrdineImport], [Id_Lang], [DesStOrdineImport]) VALUES (3, 1, 'Preparazione in corso')
INSERT INTO [dbo].[Bas_StatoOrdineImport_Lang] ([IdStOrdineImport], [Id_Lang], [DesStOrdineImport]) VALUES (4, 1, 'Spedito')
INSERT INTO [dbo].[Bas_StatoOrdineImport_Lang] ([IdStOrdineImport], [Id_Lang], [DesStOrdineImport]) VALUES (5, 1, 'Consegnato')
INSERT INTO [dbo].[Bas_StatoOrdineImport_Lang] ([IdStOrdineImport], [Id_Lang], [DesStOrdineImport]) VALUES (6, 1, 'Annullato')
GO
-- The e-mail accounts the account screen edits, one row each (ids 1-8).
SET IDENTITY_INSERT [dbo].[Bas_AccountEmail] ON
INSERT INTO [dbo].[Bas_AccountEmail] ([IdAccount], [DesAccount], [FlgAbilitaInvio], [FlgAbilitaSSL], [FlgRiceviCopia]) VALUES (1, 'Azioni', 0, 0, 0)
INSERT INTO [dbo].[Bas_AccountEmail] ([IdAccount], [DesAccount], [FlgAbilitaInvio], [FlgAbilitaSSL], [FlgRiceviCopia]) VALUES (2, 'Ordini aziendali', 0, 0, 0)
INSERT INTO [dbo].[Bas_AccountEmail] ([IdAccount], [DesAccount], [FlgAbilitaInvio], [FlgAbilitaSSL], [FlgRiceviCopia]) VALUES (3, 'Evasione ordini', 0, 0, 0)
INSERT INTO [dbo].[Bas_AccountEmail] ([IdAccount], [DesAccount], [FlgAbilitaInvio], [FlgAbilitaSSL], [FlgRiceviCopia]) VALUES (4, 'Ordini in evasione', 0, 0, 0)
INSERT INTO [dbo].[Bas_AccountEmail] ([IdAccount], [DesAccount], [FlgAbilitaInvio], [FlgAbilitaSSL], [FlgRiceviCopia]) VALUES (5, 'Ordini evasi disponibili', 0, 0, 0)
INSERT INTO [dbo].[Bas_AccountEmail] ([IdAccount], [DesAccount], [FlgAbilitaInvio], [FlgAbilitaSSL], [FlgRiceviCopia]) VALUES (6, 'Ordini evasi non disponibili', 0, 0, 0)
INSERT INTO [dbo].[Bas_AccountEmail] ([IdAccount], [DesAccount], [FlgAbilitaInvio], [FlgAbilitaSSL], [FlgRiceviCopia]) VALUES (7, 'Recesso', 0, 0, 0)
INSERT INTO [dbo].[Bas_AccountEmail] ([IdAccount], [DesAccount], [FlgAbilitaInvio], [FlgAbilitaSSL], [FlgRiceviCopia]) VALUES (8, 'PEC fatturazione elettronica', 0, 0, 0)
SET IDENTITY_INSERT [dbo].[Bas_AccountEmail] OFF
GO
-- Products: the combination's description, the product list and search, one product.
-- dbo.DesCombinazione: the names of a combination's attributes in a language, "Rosso - XL".
CREATE FUNCTION [dbo].[DesCombinazione] (@id_product_attribute int, @IdLang int)
RETURNS varchar(500)
AS
BEGIN
    DECLARE @des varchar(500) = ''
    DECLARE @id int = 0
    DECLARE @nome varchar(128)
    WHILE 1 = 1
    BEGIN
        SET @nome = NULL
        SELECT TOP 1 @id = c.id_attribute, @nome = ISNULL(al.name, '') FROM WPS_product_attribute_combination c LEFT JOIN WPS_attribute_lang al ON al.id_attribute = c.id_attribute AND al.id_lang = @IdLang WHERE c.id_product_attribute = @id_product_attribute AND c.id_attribute > @id ORDER BY c.id_attribute
        IF @nome IS NULL BREAK
        SET @des = @des + CASE WHEN @des = '' THEN '' ELSE ' - ' END + @nome
    END
    RETURN @des
END
GO
-- dbo.Sel_ListaProdottiPaging: one page of products (one row per combination with @AddCombinazioni = 1),
-- filtered by @varchar (a condition on the aliases p, WPL, WPA) and by the type's FlgMovMagazzino
-- (-1 all), sorted by @OrderBY (a column of the result); @intPageSize 0 gives every row.
-- Quantity is the shop's stock (WPS_stock_available); the ii prices add the VAT.
CREATE PROCEDURE [dbo].[Sel_ListaProdottiPaging]
    @intPage int, @intPageSize int, @OrderBY nvarchar(200), @varchar nvarchar(max), @IdLang int, @AddCombinazioni smallint, @FlgMovMagazzino smallint, @idShop smallint
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @sql nvarchar(max)
    SET @sql = N'SELECT COUNT(*) OVER () AS intTotalHits, X.* FROM (SELECT p.idProdotto, p.tipologia, ISNULL(WPA.id_product_attribute, 0) AS id_product_attribute, ISNULL(WPSA.quantity, 0) AS Quantity, ISNULL(WPL.name, p.nome) AS Nome, CASE WHEN WPA.id_product_attribute IS NULL THEN '''' ELSE dbo.DesCombinazione(WPA.id_product_attribute, @IdLang) END AS Combinazione, ISNULL(WPA.reference, p.riferimento) AS riferimento, ISNULL(WPA.ean13, p.ean) AS ean, p.descrizione AS Descrizione, WCL.name AS categoria, ISNULL(p.CostoAcquisto, 0) AS CostoAcquisto, ISNULL(p.CostoAcquisto, 0) * (100 + ISNULL(IA.tasso, I.tasso)) / 100 AS CostoAcquistoii, ISNULL(p.prezzo, 0) + ISNULL(WPA.price, 0) AS prezzo, (ISNULL(p.prezzo, 0) + ISNULL(WPA.price, 0)) * (100 + I.tasso) / 100 AS prezzoii, CASE WHEN ISNULL(p.CostoAcquisto, 0) = 0 THEN 0 ELSE (ISNULL(p.prezzo, 0) + ISNULL(WPA.price, 0) - p.CostoAcquisto) * 100 / p.CostoAcquisto END AS PercRicarico FROM Prodotto p INNER JOIN Iva I ON I.idIva = p.idIva LEFT JOIN Iva IA ON IA.idIva = p.IdIvaAcquisto LEFT JOIN Bas_TipologiaProdotti BTP ON BTP.IdTipoProd = p.tipologia LEFT JOIN WPS_product_lang WPL ON WPL.id_product = p.idProdotto AND WPL.id_lang = @IdLang AND WPL.id_shop = @idShop LEFT JOIN WPS_category_lang WCL ON WCL.id_category = p.idCategoria AND WCL.id_lang = @IdLang AND WCL.id_shop = @idShop LEFT JOIN WPS_product_attribute WPA ON WPA.id_product = p.idProdotto AND @AddCombinazioni = 1 LEFT JOIN WPS_stock_available WPSA ON WPSA.id_product = p.idProdotto AND WPSA.id_product_attribute = ISNULL(WPA.id_product_attribute, 0) AND WPSA.id_shop = @idShop WHERE (@FlgMovMagazzino = -1 OR BTP.FlgMovMagazzino = @FlgMovMagazzino)'
    IF @varchar <> '' SET @sql = @sql + N' AND ' + @varchar
    SET @sql = @sql + N') X ORDER BY ' + @OrderBY + N', idProdotto, id_product_attribute'
    IF @intPageSize > 0 SET @sql = @sql + N' OFFSET ' + CAST((@intPage - 1) * @intPageSize AS nvarchar(20)) + N' ROWS FETCH NEXT ' + CAST(@intPageSize AS nvarchar(20)) + N' ROWS ONLY'
    EXEC sp_executesql @sql, N'@IdLang int, @idShop smallint, @AddCombinazioni smallint, @FlgMovMagazzino smallint', @IdLang, @idShop, @AddCombinazioni, @FlgMovMagazzino
END
GO
-- dbo.Sel_ProdottoByID: one product with its name in the language and shop, VAT rate, unit, type,
-- shop stock (Giacenza) and the quantity on customer orders (Impegnati).
CREATE PROCEDURE [dbo].[Sel_ProdottoByID]
    @idProdotto int, @IdLang int, @IdShop int
AS
BEGIN
    SET NOCOUNT ON
    SELECT p.ean AS Ean, ISNULL(WPL.name, p.nome) AS Nome, p.descrizione AS Descrizione, p.riferimento AS Riferimento, p.idCategoria, p.idFornitore, p.idProduttore, p.tipologia, p.idIva, I.tasso, p.idMisura AS idmisura, p.prezzo, p.sconto, p.raee, p.h, p.w, p.l, p.peso,
        ISNULL((SELECT SUM(WPSA.quantity) FROM WPS_stock_available WPSA WHERE WPSA.id_product = p.idProdotto AND WPSA.id_product_attribute = 0 AND WPSA.id_shop = @IdShop), 0) AS Giacenza,
        ISNULL(M.sigla, p.misura) AS SiglaMisura,
        ISNULL((SELECT SUM(PO.qta) FROM ProdottoOrdine PO INNER JOIN Ordine O ON O.idOrdine = PO.idOrdine WHERE PO.idProdotto = p.idProdotto AND O.tipologia = 7), 0) AS Impegnati,
        BTP.FlgMovMagazzino, p.IdIvaAcquisto, p.CostoAcquisto AS costoAcquisto, p.ScortaMinima
    FROM Prodotto p
    INNER JOIN Iva I ON I.idIva = p.idIva
    LEFT JOIN Misura M ON M.IdMisura = p.idMisura
    LEFT JOIN Bas_TipologiaProdotti BTP ON BTP.IdTipoProd = p.tipologia
    LEFT JOIN WPS_product_lang WPL ON WPL.id_product = p.idProdotto AND WPL.id_lang = @IdLang AND WPL.id_shop = @IdShop
    WHERE p.idProdotto = @idProdotto
END
GO
-- Printing from layouts (StampaDocumentiDaLayout): the procedures it reads and one plain layout
-- per document kind. @IdTipologia 5 (Bolla di reso) is a purchase document (FatturaAcquisto),
-- every other kind an Ordine. Invoice referenced by a credit note, for its print.
CREATE FUNCTION [dbo].[GetRifFatturaNC] (@IdOrdine bigint) RETURNS varchar(100)
AS
BEGIN
    DECLARE @rif varchar(100)
    SELECT @rif = 'Rif. Fattura n. ' + Protocollo + ' del ' + CONVERT(varchar(10), dataOrdine, 103) FROM Ordine WHERE idOrdine = @IdOrdine
    RETURN @rif
END
GO
-- A customer's VAT number and tax code, when the customer has none, come from the billing address,
-- where FrmClienti keeps them.
CREATE PROCEDURE [dbo].[Sel_DocumentoStampa_byID] @IdTipologia int, @IdOrdine bigint
AS
BEGIN
    IF @IdTipologia = 5
        SELECT CAST(NULL AS tinyint) AS IdSTFattura, IFo.indirizzo AS indSpedizione, FA.Note AS note, FA.numero AS NumeroFattura, FA.data AS DataFattura,
            ISNULL('Rif. Fattura n. ' + FR.numero + ' del ' + CONVERT(varchar(10), FR.data, 103), FA.Note) AS FatturaRif, CAST(NULL AS varchar(100)) AS TipoDDT,
            F.ragioneSociale AS RagSocFatt, F.cognome AS cognomeFatt, F.nome AS nomeFatt, IFo.indirizzo AS IndirizzoFatt, C.CAP AS Cap, C.Nome AS DesComune, P.Sigla, F.cf AS CodFiscFatt, F.piva AS PIvaFatt,
            F.ragioneSociale AS RagSocSped, F.cognome AS cognomeSped, F.nome AS nomeSped, C.CAP AS CapS, C.Nome AS DesComuneS, P.Sigla AS provS, F.tel AS TelSped, F.cell AS CelSped,
            FA.imponibile AS TotaleImponibile, FA.imposte AS TotaleIva, FA.totale AS TotaleOrdine,
            CAST(NULL AS varchar(100)) AS ContributiDes, CAST(NULL AS decimal(5,2)) AS ContributiVal, CAST(NULL AS decimal(12,2)) AS ContributiImporto,
            CAST(NULL AS varchar(100)) AS RitenutaDes, CAST(NULL AS decimal(12,2)) AS ImponibileRitenuta, CAST(NULL AS decimal(12,2)) AS TotaleRitenuta, FA.totale AS Dovuto,
            CAST(NULL AS varchar(100)) AS CausaleTrasporto, CAST(NULL AS varchar(100)) AS AspettoBeni, CAST(NULL AS varchar(100)) AS incaricatoTrasporto, CAST(NULL AS varchar(100)) AS PortoTrasporto,
            CAST(NULL AS datetime) AS DataOraIniTrasp, CAST(NULL AS int) AS colli, CAST(NULL AS decimal(12,2)) AS peso, CAST(NULL AS decimal(12,2)) AS pesoNetto, CAST(NULL AS varchar(100)) AS Vettore,
            CAST(NULL AS varchar(500)) AS Annotazioni, CAST(NULL AS tinyint) AS IdRegime, CAST(NULL AS varchar(500)) AS TestoStampa
        FROM FatturaAcquisto FA INNER JOIN Fornitore F ON F.idFornitore = FA.idFornitore
            LEFT JOIN FatturaAcquisto FR ON FR.idFatturaAcquisto = FA.IdFattRelativa
            LEFT JOIN IndirizzoFornitore IFo ON IFo.idFornitore = F.idFornitore AND (IFo.idIndirizzoFornitore = FA.IdIndirizzoSpedizione OR (FA.IdIndirizzoSpedizione IS NULL AND IFo.predefinito = 1))
            LEFT JOIN Comune C ON C.IDComune = IFo.idComune
            LEFT JOIN Provincia P ON P.IDProvincia = C.IDProvincia
        WHERE FA.idFatturaAcquisto = @IdOrdine
    ELSE
        SELECT O.IdSTFattura, InS.indirizzo AS indSpedizione, O.note, O.Protocollo AS NumeroFattura, O.dataOrdine AS DataFattura,
            ISNULL(dbo.GetRifFatturaNC(O.idOrdineRelativo), O.note) AS FatturaRif, TD.DesTipoDdt AS TipoDDT,
            CL.ragioneSociale AS RagSocFatt, CL.cognome AS cognomeFatt, CL.nome AS nomeFatt, InC.indirizzo AS IndirizzoFatt, IndCom.CAP AS Cap, IndCom.Nome AS DesComune, IndProv.Sigla, ISNULL(NULLIF(CL.cf, ''), InC.CodFis) AS CodFiscFatt, ISNULL(NULLIF(CL.piva, ''), InC.PIva) AS PIvaFatt,
            ISNULL(InS.Company, CL.ragioneSociale) AS RagSocSped, ISNULL(InS.Cognome, CL.cognome) AS cognomeSped, ISNULL(InS.Nome, CL.nome) AS nomeSped, IndComS.CAP AS CapS, IndComS.Nome AS DesComuneS, IndProvS.Sigla AS provS, InS.Tel AS TelSped, InS.Cel AS CelSped,
            O.imponibile AS TotaleImponibile, O.imposta AS TotaleIva, O.totale AS TotaleOrdine,
            CAST(NULL AS varchar(100)) AS ContributiDes, CAST(NULL AS decimal(5,2)) AS ContributiVal, CAST(NULL AS decimal(12,2)) AS ContributiImporto,
            CAST(NULL AS varchar(100)) AS RitenutaDes, CAST(NULL AS decimal(12,2)) AS ImponibileRitenuta, CAST(NULL AS decimal(12,2)) AS TotaleRitenuta, O.totale AS Dovuto,
            CT.DesCauTras AS CausaleTrasporto, AB.DesAspBeni AS AspettoBeni, IT.DesIncTras AS incaricatoTrasporto, PT.DesPorto AS PortoTrasporto,
            O.DataOraIniTrasp, O.colli, O.peso, O.pesoNetto, V.nome AS Vettore, O.Annotazioni, O.IdRegime, R.TestoStampa
        FROM Ordine O LEFT JOIN Cliente CL ON CL.idCliente = O.idCliente
            LEFT JOIN IndirizzoCliente InC ON InC.idIndirizzoCliente = O.idIndirizzoFatturazione
            LEFT JOIN Comune IndCom ON IndCom.IDComune = InC.idComune
            LEFT JOIN Provincia IndProv ON IndProv.IDProvincia = IndCom.IDProvincia
            LEFT JOIN IndirizzoCliente InS ON InS.idIndirizzoCliente = O.idIndirizzoSpedizione
            LEFT JOIN Comune IndComS ON IndComS.IDComune = InS.idComune
            LEFT JOIN Provincia IndProvS ON IndProvS.IDProvincia = IndComS.IDProvincia
            LEFT JOIN Bas_AspettoBeni AB ON AB.IdApsBeni = O.IdApsBeni
            LEFT JOIN Bas_CausaliTrasporto CT ON CT.IdCauTras = O.IdCauTras
            LEFT JOIN Bas_IncaricatoTrasporto IT ON IT.IdIncTras = O.IdIncTras
            LEFT JOIN Bas_PortoTrasporto PT ON PT.IdPorto = O.IdPorto
            LEFT JOIN Bas_TipoDDT TD ON TD.IdTipoDDT = O.IdTipoDDT
            LEFT JOIN Vettore V ON V.idVettore = O.idVettore
            LEFT JOIN Bas_Regimi R ON R.IdRegime = O.IdRegime
        WHERE O.idOrdine = @IdOrdine
END
GO
CREATE PROCEDURE [dbo].[Sel_ProdottiPerStampa] @IdTipologia int, @IdOrdine bigint
AS
BEGIN
    IF @IdTipologia = 5
    BEGIN
        SELECT PF.Nome AS nome, P.riferimento, PF.qta, PF.prezzo, CAST(NULL AS decimal(5,2)) AS sconto, CAST(NULL AS decimal(12,4)) AS importosconto, PF.iva AS Iva, PF.qta * PF.prezzo AS Imponibile, CAST(NULL AS varchar(5)) AS misura
        FROM ProdottoFatturaAcquisto PF LEFT JOIN Prodotto P ON P.idProdotto = PF.idProdotto WHERE PF.idFatturaAcquisto = @IdOrdine ORDER BY PF.IdFAProdotto
        SELECT PF.iva AS PIva, 0 AS FLGFCI, SUM(PF.qta * PF.prezzo) AS SubImponibile, ROUND(SUM(PF.qta * PF.prezzo) * PF.iva / 100, 2) AS SubImposta, I.descrizione AS Tipologia
        FROM ProdottoFatturaAcquisto PF LEFT JOIN (SELECT tasso, MIN(descrizione) AS descrizione FROM Iva GROUP BY tasso) I ON I.tasso = PF.iva
        WHERE PF.idFatturaAcquisto = @IdOrdine GROUP BY PF.iva, I.descrizione ORDER BY PF.iva DESC
        SELECT PF.Nome, PF.qta * PF.prezzo AS lordo FROM ProdottoFatturaAcquisto PF WHERE PF.idFatturaAcquisto = @IdOrdine AND PF.IdTipologiaRow = 2
    END
    ELSE
    BEGIN
        SELECT PO.nome, PO.riferimento, PO.qta, PO.prezzo, PO.sconto, PO.ImportoSconto AS importosconto, PO.iva AS Iva, PO.Imponibile, PO.SiglaMisura AS misura
        FROM ProdottoOrdine PO WHERE PO.idOrdine = @IdOrdine ORDER BY PO.IdProdOrdine
        SELECT PO.iva AS PIva, 0 AS FLGFCI, SUM(PO.Imponibile) AS SubImponibile, ROUND(SUM(PO.Imponibile) * PO.iva / 100, 2) AS SubImposta, I.descrizione AS Tipologia
        FROM (SELECT iva, Imponibile FROM ProdottoOrdine WHERE idOrdine = @IdOrdine UNION ALL SELECT IV.tasso, O.ImportoSpese FROM Ordine O INNER JOIN Iva IV ON IV.idIva = O.IdIvaSpese WHERE O.idOrdine = @IdOrdine AND O.ImportoSpese <> 0) PO
            LEFT JOIN (SELECT tasso, MIN(descrizione) AS descrizione FROM Iva GROUP BY tasso) I ON I.tasso = PO.iva
        GROUP BY PO.iva, I.descrizione ORDER BY PO.iva DESC
        SELECT PO.nome AS Nome, PO.Lordo AS lordo FROM ProdottoOrdine PO WHERE PO.idOrdine = @IdOrdine AND PO.IdTipologiaRow = 2
    END
END
GO
CREATE PROCEDURE [dbo].[Sel_SpesePerStampa] @IdOrdine bigint
AS
SELECT BS.DesSpese, O.ImportoSpese * I.tasso / 100 + O.ImportoSpese AS SpeseConIva
FROM Ordine O INNER JOIN Bas_Spese BS ON BS.IdSpese = O.IdSpese INNER JOIN Iva I ON I.idIva = O.IdIvaSpese
WHERE O.idOrdine = @IdOrdine AND O.ImportoSpese <> 0
GO
CREATE PROCEDURE [dbo].[Sel_PagamentiPerStampa] @IdOrdine bigint
AS
SELECT P.data, P.importo, TP.nome, TP.descrizione
FROM Pagamento P LEFT JOIN TipoPagamento TP ON TP.idTipoPagamento = P.idTipoPagamento
WHERE P.idOrdine = @IdOrdine AND P.softdeleted = 0 ORDER BY P.data, P.idPagamento
GO
CREATE PROCEDURE [dbo].[Sel_LayoutStampa] @idLayout int, @IdTipologia int, @idTipoFattura int
AS
BEGIN
    IF @idLayout = 0
        SELECT TOP 1 @idLayout = IdLayout FROM Bas_LayoutStampa
        WHERE IdTipoDoc = @IdTipologia AND FlgPredefinito = 1 AND (IdTipoFattura IS NULL OR IdTipoFattura = @idTipoFattura)
        ORDER BY IdTipoFattura DESC
    SELECT idModulo, ColumnItem, PosX, PosY, Width, Height, Borders, Etichetta, LabelFontName, LabelFontSize, LabelFontStyle, TextAlign,
        ElementFontName, ElementFontSize, ElementFontStyle, ElementTextAlign, GrigliaTabella, TipoEtichetta, ColonnaDBProdotti, CustomOption
    FROM Dat_LayoutStampa WHERE IdLayout = @idLayout ORDER BY idModulo, ColumnItem
END
GO
SET IDENTITY_INSERT [dbo].[Bas_LayoutStampa] ON
INSERT INTO [dbo].[Bas_LayoutStampa] ([IdLayout], [Nome], [IdTipoDoc], [FlgPredefinito]) VALUES (1, 'Fattura', 1, 1)
INSERT INTO [dbo].[Bas_LayoutStampa] ([IdLayout], [Nome], [IdTipoDoc], [FlgPredefinito]) VALUES (2, 'Nota di credito', 2, 1)
INSERT INTO [dbo].[Bas_LayoutStampa] ([IdLayout], [Nome], [IdTipoDoc], [FlgPredefinito]) VALUES (3, 'Preventivo', 3, 1)
INSERT INTO [dbo].[Bas_LayoutStampa] ([IdLayout], [Nome], [IdTipoDoc], [FlgPredefinito]) VALUES (4, 'Bolla di reso', 5, 1)
INSERT INTO [dbo].[Bas_LayoutStampa] ([IdLayout], [Nome], [IdTipoDoc], [FlgPredefinito]) VALUES (5, 'Documento di trasporto', 6, 1)
INSERT INTO [dbo].[Bas_LayoutStampa] ([IdLayout], [Nome], [IdTipoDoc], [FlgPredefinito]) VALUES (6, 'Ordine', 7, 1)
INSERT INTO [dbo].[Bas_LayoutStampa] ([IdLayout], [Nome], [IdTipoDoc], [FlgPredefinito]) VALUES (7, 'Recesso', 8, 1)
INSERT INTO [dbo].[Bas_LayoutStampa] ([IdLayout], [Nome], [IdTipoDoc], [FlgPredefinito]) VALUES (8, 'Ricevuta fiscale', 10, 1)
SET IDENTITY_INSERT [dbo].[Bas_LayoutStampa] OFF
GO
-- The invoice layout, on A4 in mm: logo, seller, customer, ship-to, type, notes, number, date, page,
-- tax code, VAT no., the product table (12-15), VAT summary (16-18, 39), totals (19-22),
-- payments and tax-regime note; fonts and alignment are set once for every row below.
INSERT INTO [dbo].[Dat_LayoutStampa] ([IdLayout], [idModulo], [ColumnItem], [Etichetta], [PosX], [PosY], [Width], [Height], [Borders], [LabelFontSize], [ElementFontSize], [ColonnaDBProdotti], [TipoEtichetta], [GrigliaTabella]) VALUES
(1, 1, NULL, NULL, '15mm', '12mm', '30mm', '15mm', NULL, NULL, NULL, NULL, NULL, NULL),
(1, 2, NULL, NULL, '48mm', '12mm', '62mm', '35mm', NULL, '5mm', NULL, NULL, NULL, NULL),
(1, 3, NULL, 'Destinatario', '115mm', '12mm', '80mm', '32mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, NULL),
(1, 4, NULL, 'Destinazione', '115mm', '46mm', '80mm', '28mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, NULL),
(1, 5, NULL, NULL, '15mm', '50mm', '95mm', '11mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, NULL),
(1, 6, NULL, NULL, '15mm', '62mm', '95mm', '12mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, NULL),
(1, 7, NULL, NULL, '15mm', '77mm', '35mm', '11mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, NULL),
(1, 8, NULL, NULL, '52mm', '77mm', '30mm', '11mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, NULL),
(1, 9, NULL, NULL, '84mm', '77mm', '26mm', '11mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, NULL),
(1, 10, NULL, NULL, '115mm', '77mm', '38mm', '11mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, NULL),
(1, 11, NULL, NULL, '155mm', '77mm', '40mm', '11mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, NULL),
(1, 12, NULL, NULL, '15mm', '92mm', '180mm', '130mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, NULL),
(1, 13, 1, 'Codice', NULL, NULL, '22mm', NULL, NULL, NULL, NULL, 'riferimento', 'stringa', NULL),
(1, 13, 2, 'Descrizione', NULL, NULL, '72mm', NULL, NULL, NULL, NULL, 'nome', 'stringa', NULL),
(1, 13, 3, 'Q.tà', NULL, NULL, '14mm', NULL, NULL, NULL, NULL, 'qta', 'decimal', NULL),
(1, 13, 4, 'Prezzo', NULL, NULL, '22mm', NULL, NULL, NULL, NULL, 'prezzo', 'euro2', NULL),
(1, 13, 5, 'Sconto', NULL, NULL, '16mm', NULL, NULL, NULL, NULL, 'sconto', 'decimal', NULL),
(1, 13, 6, 'Iva', NULL, NULL, '12mm', NULL, NULL, NULL, NULL, 'Iva', 'decimal', NULL),
(1, 13, 7, 'Importo', NULL, NULL, '22mm', NULL, NULL, NULL, NULL, 'Imponibile', 'euro2', NULL),
(1, 14, NULL, NULL, NULL, NULL, NULL, '6mm', NULL, NULL, NULL, NULL, NULL, NULL),
(1, 15, NULL, NULL, NULL, NULL, NULL, '5mm', 'Bottom', NULL, NULL, NULL, NULL, NULL),
(1, 16, NULL, 'Iva %', '15mm', '226mm', '18mm', '20mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, 1),
(1, 17, NULL, 'Imponibile', '33mm', '226mm', '30mm', '20mm', 'Top Bottom Left Right', NULL, NULL, NULL, 'euro2', 1),
(1, 18, NULL, 'Imposta', '63mm', '226mm', '27mm', '20mm', 'Top Bottom Left Right', NULL, NULL, NULL, 'euro2', 1),
(1, 39, NULL, 'Aliquota', '90mm', '226mm', '45mm', '20mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, 1),
(1, 19, NULL, 'Totale imponibile', '140mm', '226mm', '55mm', '10mm', 'Top Bottom Left Right', NULL, NULL, NULL, 'euro2', 0),
(1, 20, NULL, 'Totale Iva', '140mm', '236mm', '55mm', '10mm', 'Top Bottom Left Right', NULL, NULL, NULL, 'euro2', 0),
(1, 21, NULL, NULL, '140mm', '246mm', '55mm', '10mm', 'Top Bottom Left Right', NULL, NULL, NULL, 'euro2', 0),
(1, 22, NULL, NULL, '140mm', '256mm', '55mm', '12mm', 'Top Bottom Left Right', NULL, '4mm', NULL, 'euro2', 0),
(1, 23, NULL, NULL, '15mm', '248mm', '120mm', '20mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, 1),
(1, 24, NULL, NULL, '15mm', '272mm', '180mm', '10mm', NULL, NULL, NULL, NULL, NULL, NULL)
GO
-- Credit note, quote, order, withdrawal and receipt as the invoice; the supplier return without
-- charges and payments; the transport document without prices and totals, with its own columns
-- and the transport boxes.
INSERT INTO [dbo].[Dat_LayoutStampa] ([IdLayout], [idModulo], [ColumnItem], [Etichetta], [PosX], [PosY], [Width], [Height], [Borders], [LabelFontSize], [ElementFontSize], [ColonnaDBProdotti], [TipoEtichetta], [GrigliaTabella])
SELECT L.IdLayout, D.idModulo, D.ColumnItem, D.Etichetta, D.PosX, D.PosY, D.Width, D.Height, D.Borders, D.LabelFontSize, D.ElementFontSize, D.ColonnaDBProdotti, D.TipoEtichetta, D.GrigliaTabella
FROM Dat_LayoutStampa D INNER JOIN Bas_LayoutStampa L ON L.IdLayout IN (2, 3, 4, 5, 6, 7, 8)
WHERE D.IdLayout = 1 AND NOT (L.IdLayout = 4 AND D.idModulo IN (21, 23)) AND NOT (L.IdLayout = 5 AND (D.idModulo = 13 OR D.idModulo BETWEEN 16 AND 24 OR D.idModulo = 39))
GO
INSERT INTO [dbo].[Dat_LayoutStampa] ([IdLayout], [idModulo], [ColumnItem], [Etichetta], [PosX], [PosY], [Width], [Height], [Borders], [LabelFontSize], [ElementFontSize], [ColonnaDBProdotti], [TipoEtichetta], [GrigliaTabella]) VALUES
(5, 13, 1, 'Codice', NULL, NULL, '30mm', NULL, NULL, NULL, NULL, 'riferimento', 'stringa', NULL),
(5, 13, 2, 'Descrizione', NULL, NULL, '115mm', NULL, NULL, NULL, NULL, 'nome', 'stringa', NULL),
(5, 13, 3, 'U.M.', NULL, NULL, '15mm', NULL, NULL, NULL, NULL, 'misura', 'stringa', NULL),
(5, 13, 4, 'Q.tà', NULL, NULL, '20mm', NULL, NULL, NULL, NULL, 'qta', 'decimal', NULL),
(5, 25, NULL, NULL, '15mm', '226mm', '45mm', '10mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, 0),
(5, 26, NULL, NULL, '60mm', '226mm', '45mm', '10mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, 0),
(5, 27, NULL, NULL, '105mm', '226mm', '45mm', '10mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, 0),
(5, 28, NULL, NULL, '150mm', '226mm', '45mm', '10mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, 0),
(5, 29, NULL, NULL, '15mm', '236mm', '45mm', '10mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, 0),
(5, 30, NULL, NULL, '60mm', '236mm', '30mm', '10mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, 0),
(5, 31, NULL, NULL, '90mm', '236mm', '30mm', '10mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, 0),
(5, 32, NULL, NULL, '120mm', '236mm', '30mm', '10mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, 0),
(5, 33, NULL, NULL, '150mm', '236mm', '45mm', '10mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, 0),
(5, 37, NULL, NULL, '15mm', '246mm', '180mm', '12mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, 0),
(5, 34, NULL, NULL, '15mm', '260mm', '60mm', '14mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, 0),
(5, 35, NULL, NULL, '75mm', '260mm', '60mm', '14mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, 0),
(5, 36, NULL, NULL, '135mm', '260mm', '60mm', '14mm', 'Top Bottom Left Right', NULL, NULL, NULL, NULL, 0)
GO
UPDATE [dbo].[Dat_LayoutStampa] SET [LabelFontName] = 'DejaVu Sans', [ElementFontName] = 'DejaVu Sans', [LabelFontSize] = ISNULL([LabelFontSize], '3mm'),
    [ElementFontSize] = ISNULL([ElementFontSize], '3mm'), [LabelFontStyle] = 'Bold', [TextAlign] = 'Left', [ElementTextAlign] = CASE WHEN [TipoEtichetta] LIKE 'euro%' THEN 'Right' ELSE 'Left' END
UPDATE [dbo].[Dat_LayoutStampa] SET [TextAlign] = 'Right' WHERE [idModulo] = 13 AND [TipoEtichetta] IN ('decimal', 'euro2')
UPDATE [dbo].[Dat_LayoutStampa] SET [ElementFontStyle] = 'Bold' WHERE [idModulo] = 22
UPDATE [dbo].[Dat_LayoutStampa] SET [Etichetta] = 'Recesso' WHERE [IdLayout] = 7 AND [idModulo] = 5
GO

-- Actions (FrmAzioni, FrmCercaTestiAzioni, FrmEleAzioni through BLLAzioni.ListaAzioniPaging).
-- The SMS gateway the scheduler's Sms job sends to: the stand-in of this machine (stubs/SmsGateway).
INSERT INTO [dbo].[Impostazioni] ([chiave], [valore]) VALUES ('SMSGATEWAY', 'http://127.0.0.1:8090/sms')
GO
-- An action's recipient: a customer as surname, name and company name, a supplier by company name.
CREATE PROCEDURE [dbo].[Sel_Dat_AzioneByID] @idazione bigint
AS
SELECT a.IdTipoAzione AS idTipoAzione, a.DataAzione, a.NomeAzione,
    CASE WHEN a.IdCliente IS NULL THEN f.ragioneSociale ELSE LTRIM(RTRIM(ISNULL(c.cognome, '') + ' ' + ISNULL(c.nome, '') + ' ' + ISNULL(c.ragioneSociale, ''))) END AS Destinatario,
    a.OggettoAzione, a.TestoAzione, a.DesEsitoAzione, a.DataEvasione, a.IdCliente AS idCliente, a.IdFornitore AS idFornitore,
    a.Cellulare, a.Email, a.DataPreCarico AS dataPreCarico
FROM [dbo].[Dat_Azioni] a
LEFT JOIN [dbo].[Cliente] c ON c.idCliente = a.IdCliente
LEFT JOIN [dbo].[Fornitore] f ON f.idFornitore = a.IdFornitore
WHERE a.IdAzione = @idazione
GO
CREATE PROCEDURE [dbo].[Sel_Lista_AllegatiAzione] @idAzione bigint
AS
SELECT IdAllegato, IdAzione AS idAzione, Percorso AS percorso, DataCaricamento AS datacaricamento
FROM [dbo].[Dat_AllegatiAzione]
WHERE IdAzione = @idAzione
ORDER BY IdAllegato
GO
-- The other actions that hold the same attachment file: the file is deleted only when none does.
CREATE PROCEDURE [dbo].[Sel_Azioni_ByPercorsoAllegato] @idazione bigint, @percorso varchar(500)
AS
SELECT IdAzione
FROM [dbo].[Dat_AllegatiAzione]
WHERE Percorso = @percorso AND IdAzione <> @idazione
GO
-- The texts already sent to customers (@selCLiFor 0) or suppliers (1), each once with its last date.
CREATE PROCEDURE [dbo].[Sel_TestoAzioniPaging] @intPage int, @intPageSize int, @OrderBY varchar(100), @DataDal datetime, @DataAl datetime, @selCLiFor smallint
AS
DECLARE @sql nvarchar(max)
SET @sql = N'SELECT TestoAzione, MAX(DataAzione) AS DataAzione, COUNT(*) OVER () AS intTotalHits FROM [dbo].[Dat_Azioni] WHERE '
    + CASE WHEN @selCLiFor = 1 THEN N'IdFornitore' ELSE N'IdCliente' END
    + N' IS NOT NULL AND (@DataDal IS NULL OR CAST(DataAzione AS date) >= CAST(@DataDal AS date)) AND (@DataAl IS NULL OR CAST(DataAzione AS date) <= CAST(@DataAl AS date))'
    + N' GROUP BY TestoAzione ORDER BY ' + @OrderBY + N' OFFSET (@intPage - 1) * @intPageSize ROWS FETCH NEXT @intPageSize ROWS ONLY'
EXEC sp_executesql @sql, N'@intPage int, @intPageSize int, @DataDal datetime, @DataAl datetime', @intPage, @intPageSize, @DataDal, @DataAl
GO
-- One page of actions. @varchar: a condition on the columns of o (Dat_Azioni), or empty; @Evase: -1 all, 0 to do, 1 done.
CREATE PROCEDURE [dbo].[Sel_ListaAzioniPaging] @intPage int, @intPageSize int, @OrderBY varchar(100), @varchar varchar(1000), @DataDal datetime, @DataAl datetime, @Evase int, @idTipoAzione int
AS
DECLARE @sql nvarchar(max)
SET @sql = N'SELECT o.IdAzione, o.IdTipoAzione, o.TestoAzione, o.NomeAzione, o.OggettoAzione, o.DataAzione, o.Cellulare, o.Email, o.DataEvasione, o.DataPreCarico, o.DesEsitoAzione,'
    + N' o.IdCliente, o.IdFornitore, o.IdOrdine, t.DesTipoAzione, CASE WHEN o.IdCliente IS NOT NULL THEN ''Cliente'' WHEN o.IdFornitore IS NOT NULL THEN ''Fornitore'' END AS TipoDestinatario,'
    + N' CASE WHEN o.IdCliente IS NULL THEN f.ragioneSociale ELSE LTRIM(RTRIM(ISNULL(c.cognome, '''') + '' '' + ISNULL(c.nome, '''') + '' '' + ISNULL(c.ragioneSociale, ''''))) END AS Destinatario,'
    + N' CAST(COUNT(*) OVER () AS int) AS TotalHits'
    + N' FROM [dbo].[Dat_Azioni] o INNER JOIN [dbo].[Bas_TipoAzioni] t ON t.IdTipoAzione = o.IdTipoAzione'
    + N' LEFT JOIN [dbo].[Cliente] c ON c.idCliente = o.IdCliente LEFT JOIN [dbo].[Fornitore] f ON f.idFornitore = o.IdFornitore'
    + N' WHERE (@idTipoAzione IS NULL OR o.IdTipoAzione = @idTipoAzione) AND (@DataDal IS NULL OR o.DataAzione >= @DataDal) AND (@DataAl IS NULL OR o.DataAzione <= @DataAl)'
    + N' AND (@Evase = -1 OR (@Evase = 1 AND o.DataEvasione IS NOT NULL) OR (@Evase = 0 AND o.DataEvasione IS NULL))'
    + CASE WHEN ISNULL(@varchar, '') = '' THEN N'' ELSE N' AND ' + @varchar END
    + N' ORDER BY ' + @OrderBY + N' OFFSET (@intPage - 1) * @intPageSize ROWS FETCH NEXT @intPageSize ROWS ONLY'
EXEC sp_executesql @sql, N'@intPage int, @intPageSize int, @DataDal datetime, @DataAl datetime, @Evase int, @idTipoAzione int', @intPage, @intPageSize, @DataDal, @DataAl, @Evase, @idTipoAzione
GO
-- Stock (FrmMagazzino, ClsMagazzino, FrmRepMagazzino, StampaGiacenze): movements paged and one by id,
-- the stock report and the stock at a date. A load (segno 1) adds, an unload takes away; the stock of
-- the report is the shop's last imported stock plus the log rows not yet sent to the shop.
CREATE PROCEDURE [dbo].[Sel_ListaMovimentiPaging]
    @intPage int,
    @intPageSize int,
    @OrderBY nvarchar(100),
    @varchar nvarchar(1000),
    @IdShop tinyint
AS
BEGIN
    DECLARE @sql nvarchar(max)
    SET @sql = N'SELECT mm.idMovimento, mm.idProdotto, mm.DesMovimento AS Nome, mm.segno, '
        + N'CASE WHEN o.idOrdine IS NOT NULL THEN td.DesTipoDoc + '' n. '' + CAST(o.numero AS nvarchar(20)) + ISNULL(nd.NameNumDoc, '''') '
        + N'WHEN fa.idFatturaAcquisto IS NOT NULL THEN ''Fattura di acquisto n. '' + ISNULL(fa.numero, '''') ELSE '''' END AS NumDocumento, '
        + N'mm.data, mm.qta, mm.causale, mm.Id_Product_Attribute, COUNT(*) OVER () AS intTotalHits '
        + N'FROM MovimentoMagazzino mm '
        + N'LEFT JOIN Ordine o ON o.idOrdine = mm.idDocumentoVendita '
        + N'LEFT JOIN Bas_TipologiaDocumento td ON td.IdTipoDoc = o.tipologia '
        + N'LEFT JOIN Bas_NumerazioneDocumenti nd ON nd.IdNumDoc = o.IdNumDoc '
        + N'LEFT JOIN FatturaAcquisto fa ON fa.idFatturaAcquisto = mm.idFatturaAcquisto '
        + N'WHERE mm.id_shop = @IdShop'
    IF @varchar <> '' SET @sql = @sql + N' AND ' + @varchar
    SET @sql = @sql + N' ORDER BY ' + @OrderBY + N', mm.idMovimento OFFSET (@intPage - 1) * @intPageSize ROWS FETCH NEXT @intPageSize ROWS ONLY'
    EXEC sp_executesql @sql, N'@intPage int, @intPageSize int, @IdShop tinyint', @intPage, @intPageSize, @IdShop
END
GO
CREATE PROCEDURE [dbo].[Sel_MovimentoMagazzinoByID]
    @id bigint
AS
BEGIN
    SELECT idMovimento, idProdotto, idTipoMovimento, data, qta, lotto, scadenza, causale, segno, idCliente, idFornitore,
        idFatturaAcquisto, idDocumentoVendita, prezzoAcquisto, prezzoVendita
    FROM MovimentoMagazzino WHERE idMovimento = @id
END
GO
-- One row a product, or a row for each of its combinations with @AddCombinazioni 1; @FlgMovMagazzino -1
-- takes every product type. The name is the shop's in that language, else the product's own.
CREATE PROCEDURE [dbo].[Sel_ReportGiacenzaMagazzinoPaging]
    @intPage int,
    @intPageSize int,
    @OrderBY nvarchar(100),
    @varchar nvarchar(1000),
    @IdLang int,
    @AddCombinazioni int,
    @FlgMovMagazzino int,
    @IdShop tinyint
AS
BEGIN
    DECLARE @sql nvarchar(max)
    SET @sql = N'SELECT p.idProdotto, WPL.name AS Nome, '
        + N'CASE WHEN WPA.id_product_attribute IS NULL THEN '''' ELSE dbo.DesCombinazione(WPA.id_product_attribute, @IdLang) END AS Combinazione, '
        + N'ISNULL(WPSA.quantity, 0) + ISNULL(lm.qta, 0) AS quantity, '
        + N'ISNULL(NULLIF(WPA.reference, ''''), p.riferimento) AS riferimento, ISNULL(NULLIF(WPA.ean13, ''''), p.ean) AS ean, WS.name AS DesShop, '
        + N'ISNULL(p.prezzo, 0) + ISNULL(WPA.price, 0) AS prezzo, (ISNULL(p.prezzo, 0) + ISNULL(WPA.price, 0)) * (100 + ISNULL(i.tasso, 0)) / 100 AS prezzoii, '
        + N'ISNULL(p.CostoAcquisto, 0) AS CostoAcquisto, ISNULL(p.CostoAcquisto, 0) * (100 + ISNULL(ia.tasso, 0)) / 100 AS CostoAcquistoii, '
        + N'ISNULL(acq.CostoTotaleAcq, 0) AS CostoTotaleAcq, ISNULL(acq.QtaAcquistate, 0) AS QtaAcquistate, '
        + N'ISNULL(acq.CostoTotaleAcq / NULLIF(acq.QtaAcquistate, 0), 0) AS CostoMedioAcq, COUNT(*) OVER () AS intTotalHits '
        + N'FROM Prodotto p '
        + N'JOIN Bas_TipologiaProdotti tp ON tp.IdTipoProd = p.tipologia '
        + N'JOIN (SELECT pr.idProdotto AS id_product, ISNULL(pl.name, pr.nome) AS name FROM Prodotto pr LEFT JOIN WPS_product_lang pl ON pl.id_product = pr.idProdotto AND pl.id_lang = @IdLang AND pl.id_shop = @IdShop) WPL ON WPL.id_product = p.idProdotto '
        + N'LEFT JOIN WPS_product_attribute WPA ON WPA.id_product = p.idProdotto AND @AddCombinazioni = 1 '
        + N'LEFT JOIN WPS_stock_available WPSA ON WPSA.id_product = p.idProdotto AND WPSA.id_product_attribute = ISNULL(WPA.id_product_attribute, 0) AND WPSA.id_shop = @IdShop '
        + N'LEFT JOIN (SELECT id_product, id_product_attribute, SUM(CASE WHEN segno = 1 THEN quantity ELSE -quantity END) AS qta FROM Log_MovimentiMagazzino WHERE id_shop = @IdShop GROUP BY id_product, id_product_attribute) lm '
        + N'ON lm.id_product = p.idProdotto AND lm.id_product_attribute = ISNULL(WPA.id_product_attribute, 0) '
        + N'LEFT JOIN (SELECT idProdotto, Id_Product_Attribute, SUM(qta * ISNULL(prezzoAcquisto, 0)) AS CostoTotaleAcq, SUM(qta) AS QtaAcquistate FROM MovimentoMagazzino WHERE segno = 1 AND id_shop = @IdShop GROUP BY idProdotto, Id_Product_Attribute) acq '
        + N'ON acq.idProdotto = p.idProdotto AND acq.Id_Product_Attribute = ISNULL(WPA.id_product_attribute, 0) '
        + N'LEFT JOIN WPS_shop WS ON WS.id_shop = @IdShop '
        + N'LEFT JOIN Iva i ON i.idIva = p.idIva '
        + N'LEFT JOIN Iva ia ON ia.idIva = ISNULL(p.IdIvaAcquisto, p.idIva) '
        + N'WHERE (@FlgMovMagazzino = -1 OR tp.FlgMovMagazzino = @FlgMovMagazzino)'
    IF @varchar <> '' SET @sql = @sql + N' AND ' + @varchar
    SET @sql = @sql + N' ORDER BY ' + @OrderBY + N', p.idProdotto, WPA.id_product_attribute OFFSET (@intPage - 1) * @intPageSize ROWS FETCH NEXT @intPageSize ROWS ONLY'
    EXEC sp_executesql @sql, N'@intPage int, @intPageSize int, @IdLang int, @AddCombinazioni int, @FlgMovMagazzino int, @IdShop tinyint',
        @intPage, @intPageSize, @IdLang, @AddCombinazioni, @FlgMovMagazzino, @IdShop
END
GO
-- Stock of each moved product on a date (end of day given by the caller), valued at its purchase cost.
CREATE PROCEDURE [dbo].[joinGiacenze]
    @fine datetime
AS
BEGIN
    SELECT p.nome, p.riferimento, g.giacenza, ISNULL(mi.sigla, p.misura) AS sigla, g.giacenza * ISNULL(p.CostoAcquisto, 0) AS Valore
    FROM (SELECT idProdotto, SUM(CASE WHEN segno = 1 THEN qta ELSE -qta END) AS giacenza FROM MovimentoMagazzino WHERE data <= @fine GROUP BY idProdotto) g
    JOIN Prodotto p ON p.idProdotto = g.idProdotto
    LEFT JOIN Misura mi ON mi.IdMisura = p.idMisura
    ORDER BY p.nome
END
GO
-- Customers and suppliers (FrmClienti, FrmFornitori, ClsIndirizzi, ClsClienti).
-- A document keeps its customer or supplier: deleting one that a document uses is refused.
ALTER TABLE [dbo].[Ordine] ADD CONSTRAINT [FK_Ordine_Cliente] FOREIGN KEY ([idCliente]) REFERENCES [dbo].[Cliente] ([idCliente])
GO
ALTER TABLE [dbo].[FatturaAcquisto] ADD CONSTRAINT [FK_FatturaAcquisto_Fornitore] FOREIGN KEY ([idFornitore]) REFERENCES [dbo].[Fornitore] ([idFornitore])
GO
-- A few towns for the address combos (Comune.idNazione 1 = Italia).
INSERT INTO [dbo].[Provincia] ([Nome], [Sigla]) VALUES ('Roma', 'RM')
INSERT INTO [dbo].[Provincia] ([Nome], [Sigla]) VALUES ('Milano', 'MI')
INSERT INTO [dbo].[Provincia] ([Nome], [Sigla]) VALUES ('Napoli', 'NA')
INSERT INTO [dbo].[Provincia] ([Nome], [Sigla]) VALUES ('Torino', 'TO')
INSERT INTO [dbo].[Comune] ([Nome], [CAP], [CodCatastale], [IDProvincia], [idNazione], [Attivo]) VALUES ('Roma', '00184', 'H501', 1, 1, 1)
INSERT INTO [dbo].[Comune] ([Nome], [CAP], [CodCatastale], [IDProvincia], [idNazione], [Attivo]) VALUES ('Milano', '20121', 'F205', 2, 1, 1)
INSERT INTO [dbo].[Comune] ([Nome], [CAP], [CodCatastale], [IDProvincia], [idNazione], [Attivo]) VALUES ('Napoli', '80133', 'F839', 3, 1, 1)
INSERT INTO [dbo].[Comune] ([Nome], [CAP], [CodCatastale], [IDProvincia], [idNazione], [Attivo]) VALUES ('Torino', '10121', 'L219', 4, 1, 1)
GO
-- One page of the customer list. @varchar and @OrderBY are SQL text the screen builds from its
-- search box and column headers, over the columns of the inner select.
CREATE PROCEDURE [dbo].[Sel_ListaClientiPaging]
    @intPage int,
    @intPageSize int,
    @OrderBY nvarchar(200),
    @varchar nvarchar(4000)
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @sql nvarchar(max)
    IF ISNULL(@OrderBY, '') = '' SET @OrderBY = 'CodCliente ASC'
    SET @sql = N'SELECT *, COUNT(*) OVER () AS intTotalHits FROM (SELECT C.idCliente, C.CodCliente, C.cognome AS Cognome, C.nome AS Nome, C.ragioneSociale AS RagioneSociale, C.piva, C.cf, C.tel, C.cell, L.DesListino AS listino, L.DesListino AS deslistino FROM Cliente C LEFT JOIN Bas_Listini L ON L.IdListino = C.idListino) T'
    IF ISNULL(@varchar, '') <> '' SET @sql = @sql + N' WHERE ' + @varchar
    SET @sql = @sql + N' ORDER BY ' + @OrderBY + N' OFFSET (@intPage - 1) * @intPageSize ROWS FETCH NEXT @intPageSize ROWS ONLY'
    EXEC sp_executesql @sql, N'@intPage int, @intPageSize int', @intPage, @intPageSize
END
GO
CREATE PROCEDURE [dbo].[Sel_ListaFornitoriPaging]
    @intPage int,
    @intPageSize int,
    @OrderBY nvarchar(200),
    @varchar nvarchar(4000)
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @sql nvarchar(max)
    IF ISNULL(@OrderBY, '') = '' SET @OrderBY = 'idFornitore ASC'
    SET @sql = N'SELECT *, COUNT(*) OVER () AS intTotalHits FROM (SELECT F.idFornitore, F.cognome AS Cognome, F.nome AS Nome, F.ragioneSociale AS RagioneSociale, F.piva, F.cf, F.tel, F.cell FROM Fornitore F) T'
    IF ISNULL(@varchar, '') <> '' SET @sql = @sql + N' WHERE ' + @varchar
    SET @sql = @sql + N' ORDER BY ' + @OrderBY + N' OFFSET (@intPage - 1) * @intPageSize ROWS FETCH NEXT @intPageSize ROWS ONLY'
    EXEC sp_executesql @sql, N'@intPage int, @intPageSize int', @intPage, @intPageSize
END
GO
CREATE PROCEDURE [dbo].[Sel_IndirizziCliente]
    @IdCliente int
AS
BEGIN
    SET NOCOUNT ON
    SELECT I.idIndirizzoCliente, I.indirizzo AS Indirizzo, C.Nome AS NomeComune, I.idComune AS IdComune, C.CAP AS Cap, I.note AS Note, P.Sigla, I.predefinito, I.Nome, I.Cognome, I.Company, I.indirizzo2 AS Indirizzo2, I.Tel, I.Cel, I.CodFis, I.PIva, I.IdNazione AS idNazione, N.DesNazione
    FROM IndirizzoCliente I LEFT JOIN Comune C ON C.IDComune = I.idComune LEFT JOIN Provincia P ON P.IDProvincia = C.IDProvincia LEFT JOIN Bas_Nazioni N ON N.IdNazione = I.IdNazione
    WHERE I.idCliente = @IdCliente
    ORDER BY I.idIndirizzoCliente
END
GO
CREATE PROCEDURE [dbo].[Sel_IndirizziFornitori]
    @idFornitore int
AS
BEGIN
    SET NOCOUNT ON
    SELECT I.idIndirizzoFornitore, I.indirizzo AS Indirizzo, C.Nome AS nome, I.idComune AS IdComune, C.CAP AS Cap, I.note AS Note, P.Sigla, I.predefinito
    FROM IndirizzoFornitore I LEFT JOIN Comune C ON C.IDComune = I.idComune LEFT JOIN Provincia P ON P.IDProvincia = C.IDProvincia
    WHERE I.idFornitore = @idFornitore
    ORDER BY I.idIndirizzoFornitore
END
GO
CREATE PROCEDURE [dbo].[Sel_ClienteByID]
    @IdCliente int
AS
BEGIN
    SET NOCOUNT ON
    SELECT * FROM Cliente WHERE idCliente = @IdCliente
END
GO
-- VAT settlement and registers: the settlement periods (partitions), the documents of a
-- period for FrmProsLiqIVA, the sales and purchase VAT registers, the expense register and the
-- Zucchetti export. A partition gives its first and last day as dd/MM, for any year; the last day
-- is taken as the end of its month. Credit notes count with negative amounts.
INSERT INTO [dbo].[Bas_PartizioneLiquidazioneIVA] ([IdPartLiqIva], [DesPartLiqIva], [IniPeriodo], [FinePeriodo]) VALUES (1, 'Gennaio', '01/01', '31/01')
INSERT INTO [dbo].[Bas_PartizioneLiquidazioneIVA] ([IdPartLiqIva], [DesPartLiqIva], [IniPeriodo], [FinePeriodo]) VALUES (2, 'Febbraio', '01/02', '28/02')
INSERT INTO [dbo].[Bas_PartizioneLiquidazioneIVA] ([IdPartLiqIva], [DesPartLiqIva], [IniPeriodo], [FinePeriodo]) VALUES (3, 'Marzo', '01/03', '31/03')
INSERT INTO [dbo].[Bas_PartizioneLiquidazioneIVA] ([IdPartLiqIva], [DesPartLiqIva], [IniPeriodo], [FinePeriodo]) VALUES (4, 'Aprile', '01/04', '30/04')
INSERT INTO [dbo].[Bas_PartizioneLiquidazioneIVA] ([IdPartLiqIva], [DesPartLiqIva], [IniPeriodo], [FinePeriodo]) VALUES (5, 'Maggio', '01/05', '31/05')
INSERT INTO [dbo].[Bas_PartizioneLiquidazioneIVA] ([IdPartLiqIva], [DesPartLiqIva], [IniPeriodo], [FinePeriodo]) VALUES (6, 'Giugno', '01/06', '30/06')
INSERT INTO [dbo].[Bas_PartizioneLiquidazioneIVA] ([IdPartLiqIva], [DesPartLiqIva], [IniPeriodo], [FinePeriodo]) VALUES (7, 'Luglio', '01/07', '31/07')
INSERT INTO [dbo].[Bas_PartizioneLiquidazioneIVA] ([IdPartLiqIva], [DesPartLiqIva], [IniPeriodo], [FinePeriodo]) VALUES (8, 'Agosto', '01/08', '31/08')
INSERT INTO [dbo].[Bas_PartizioneLiquidazioneIVA] ([IdPartLiqIva], [DesPartLiqIva], [IniPeriodo], [FinePeriodo]) VALUES (9, 'Settembre', '01/09', '30/09')
INSERT INTO [dbo].[Bas_PartizioneLiquidazioneIVA] ([IdPartLiqIva], [DesPartLiqIva], [IniPeriodo], [FinePeriodo]) VALUES (10, 'Ottobre', '01/10', '31/10')
INSERT INTO [dbo].[Bas_PartizioneLiquidazioneIVA] ([IdPartLiqIva], [DesPartLiqIva], [IniPeriodo], [FinePeriodo]) VALUES (11, 'Novembre', '01/11', '30/11')
INSERT INTO [dbo].[Bas_PartizioneLiquidazioneIVA] ([IdPartLiqIva], [DesPartLiqIva], [IniPeriodo], [FinePeriodo]) VALUES (12, 'Dicembre', '01/12', '31/12')
INSERT INTO [dbo].[Bas_PartizioneLiquidazioneIVA] ([IdPartLiqIva], [DesPartLiqIva], [IniPeriodo], [FinePeriodo]) VALUES (13, '1° Trimestre', '01/01', '31/03')
INSERT INTO [dbo].[Bas_PartizioneLiquidazioneIVA] ([IdPartLiqIva], [DesPartLiqIva], [IniPeriodo], [FinePeriodo]) VALUES (14, '2° Trimestre', '01/04', '30/06')
INSERT INTO [dbo].[Bas_PartizioneLiquidazioneIVA] ([IdPartLiqIva], [DesPartLiqIva], [IniPeriodo], [FinePeriodo]) VALUES (15, '3° Trimestre', '01/07', '30/09')
INSERT INTO [dbo].[Bas_PartizioneLiquidazioneIVA] ([IdPartLiqIva], [DesPartLiqIva], [IniPeriodo], [FinePeriodo]) VALUES (16, '4° Trimestre', '01/10', '31/12')
INSERT INTO [dbo].[Bas_PartizioneLiquidazioneIVA] ([IdPartLiqIva], [DesPartLiqIva], [IniPeriodo], [FinePeriodo]) VALUES (17, 'Anno', '01/01', '31/12')
GO
-- 1 when the amount passes the filter of FrmProsLiqIVA (a comparison sign and an amount); no sign passes all.
CREATE FUNCTION [dbo].[ImportoNelFiltro] (@Valore decimal(14,2), @Segno varchar(2), @Importo decimal(14,2)) RETURNS bit
AS
BEGIN
    RETURN CASE WHEN ISNULL(@Segno, '') = '' THEN 1 WHEN @Segno = '>' AND @Valore > @Importo THEN 1 WHEN @Segno = '>=' AND @Valore >= @Importo THEN 1
        WHEN @Segno = '=' AND @Valore = @Importo THEN 1 WHEN @Segno = '<' AND @Valore < @Importo THEN 1 WHEN @Segno = '<=' AND @Valore <= @Importo THEN 1 ELSE 0 END
END
GO
-- FrmProsLiqIVA's two grids: the sales of the checked types (invoices 1, credit notes 2, receipts 10)
-- and numbering (0 all, else each series of that name: credit notes keep a series of their own), then
-- the purchase invoices; each row carries the period's total tax.
CREATE PROCEDURE [dbo].[Sel_Lista_Documenti_LiquidazioneIva] @Partizione int, @Anno int, @Segno varchar(2), @Importo decimal(14,2), @datdal date, @datal date,
    @Fatture int, @NoteCredito int, @RicevuteFiscali int, @IdNumDoc int
AS
BEGIN
    IF @datdal IS NULL
        SELECT @datdal = DATEFROMPARTS(@Anno, CAST(RIGHT(IniPeriodo, 2) AS int), CAST(LEFT(IniPeriodo, 2) AS int)), @datal = EOMONTH(DATEFROMPARTS(@Anno, CAST(RIGHT(FinePeriodo, 2) AS int), 1))
        FROM Bas_PartizioneLiquidazioneIVA WHERE IdPartLiqIva = @Partizione
    SELECT O.dataOrdine AS data, O.Protocollo, TD.DesTipoDoc AS Tipo, COALESCE(NULLIF(CL.ragioneSociale, ''), LTRIM(ISNULL(CL.cognome, '') + ' ' + ISNULL(CL.nome, ''))) AS Controparte,
        CASE WHEN O.tipologia = 2 THEN -O.totale ELSE O.totale END AS totale, CASE WHEN O.tipologia = 2 THEN -O.imposta ELSE O.imposta END AS Imposta,
        SUM(CASE WHEN O.tipologia = 2 THEN -O.imposta ELSE O.imposta END) OVER () AS ImpostaTotale, O.idOrdine, O.tipologia AS idTipologia
    FROM Ordine O INNER JOIN Bas_TipologiaDocumento TD ON TD.IdTipoDoc = O.tipologia LEFT JOIN Cliente CL ON CL.idCliente = O.idCliente
    WHERE O.dataOrdine >= @datdal AND O.dataOrdine < DATEADD(day, 1, @datal)
        AND ((O.tipologia = 1 AND @Fatture = 1) OR (O.tipologia = 2 AND @NoteCredito = 1) OR (O.tipologia = 10 AND @RicevuteFiscali = 1))
        AND (@IdNumDoc = 0 OR O.IdNumDoc IN (SELECT N2.IdNumDoc FROM Bas_NumerazioneDocumenti N1 INNER JOIN Bas_NumerazioneDocumenti N2 ON N2.NameNumDoc = N1.NameNumDoc WHERE N1.IdNumDoc = @IdNumDoc))
        AND dbo.ImportoNelFiltro(O.totale, @Segno, @Importo) = 1
    ORDER BY O.dataOrdine, O.numero
    SELECT FA.data, FA.numero AS Numero, TD.DesTipoDoc AS Tipo, COALESCE(NULLIF(F.ragioneSociale, ''), LTRIM(ISNULL(F.cognome, '') + ' ' + ISNULL(F.nome, ''))) AS Controparte,
        FA.totale, FA.imposte AS Imposta, SUM(FA.imposte) OVER () AS ImpostaTotale, FA.idFatturaAcquisto
    FROM FatturaAcquisto FA INNER JOIN Bas_TipologiaDocumento TD ON TD.IdTipoDoc = FA.Tipologia INNER JOIN Fornitore F ON F.idFornitore = FA.idFornitore
    WHERE FA.Tipologia = 4 AND FA.data BETWEEN @datdal AND @datal AND dbo.ImportoNelFiltro(FA.totale, @Segno, @Importo) = 1
    ORDER BY FA.data, FA.Progressivo
END
GO
-- Sales VAT register (invoices and credit notes; @Descr, when given, one document type by its name):
-- the documents, their taxable and tax per rate (lines and charges), their totals, and the totals per rate
-- with the grand totals (ImpTot, IvaTot) on each row.
CREATE PROCEDURE [dbo].[Sel_Lista_Documenti_RegistroIvaVendite] @Partizione int, @Anno int, @Descr varchar(100), @Segno varchar(2), @Importo decimal(14,2), @datdal date, @datal date
AS
BEGIN
    IF @datdal IS NULL
        SELECT @datdal = DATEFROMPARTS(@Anno, CAST(RIGHT(IniPeriodo, 2) AS int), CAST(LEFT(IniPeriodo, 2) AS int)), @datal = EOMONTH(DATEFROMPARTS(@Anno, CAST(RIGHT(FinePeriodo, 2) AS int), 1))
        FROM Bas_PartizioneLiquidazioneIVA WHERE IdPartLiqIva = @Partizione
    SELECT O.idOrdine, O.tipologia AS idTipologia, O.Protocollo AS numerof, O.dataOrdine AS dataf, O.numero, TD.DesTipoDoc AS tipof,
        COALESCE(NULLIF(CL.ragioneSociale, ''), LTRIM(ISNULL(CL.cognome, '') + ' ' + ISNULL(CL.nome, ''))) AS contropartef,
        CASE WHEN O.tipologia = 2 THEN -1 ELSE 1 END AS segno, CASE WHEN O.tipologia = 2 THEN -O.totale ELSE O.totale END AS totalef, CASE WHEN O.tipologia = 2 THEN -O.imposta ELSE O.imposta END AS impostaf
    INTO #Doc
    FROM Ordine O INNER JOIN Bas_TipologiaDocumento TD ON TD.IdTipoDoc = O.tipologia LEFT JOIN Cliente CL ON CL.idCliente = O.idCliente
    WHERE O.tipologia IN (1, 2) AND O.dataOrdine >= @datdal AND O.dataOrdine < DATEADD(day, 1, @datal) AND (ISNULL(@Descr, '') = '' OR TD.DesTipoDoc = @Descr)
        AND dbo.ImportoNelFiltro(O.totale, @Segno, @Importo) = 1
    SELECT R.idOrdine, R.iva, SUM(R.imponibile) * D.segno AS imponibile, ROUND(SUM(R.imponibile) * R.iva / 100, 2) * D.segno AS imposta
    INTO #Aliquote
    FROM (SELECT idOrdine, iva, Imponibile AS imponibile FROM ProdottoOrdine UNION ALL SELECT O.idOrdine, I.tasso, O.ImportoSpese FROM Ordine O INNER JOIN Iva I ON I.idIva = O.IdIvaSpese WHERE O.ImportoSpese <> 0) R
        INNER JOIN #Doc D ON D.idOrdine = R.idOrdine
    WHERE R.iva IS NOT NULL GROUP BY R.idOrdine, R.iva, D.segno
    SELECT idOrdine, idTipologia, numerof, dataf, tipof, contropartef, totalef, impostaf FROM #Doc ORDER BY dataf, numero
    SELECT idOrdine, iva, imponibile + imposta AS importo, imponibile, imposta FROM #Aliquote ORDER BY idOrdine, iva DESC
    SELECT D.idOrdine, ISNULL(SUM(A.imponibile + A.imposta), 0) AS importotot, ISNULL(SUM(A.imponibile), 0) AS imponibiletot, ISNULL(SUM(A.imposta), 0) AS impostatot
    FROM #Doc D LEFT JOIN #Aliquote A ON A.idOrdine = D.idOrdine GROUP BY D.idOrdine
    SELECT A.iva, I.nome, SUM(A.imponibile) AS imponibilesub, SUM(A.imposta) AS impostasub, SUM(SUM(A.imponibile)) OVER () AS ImpTot, SUM(SUM(A.imposta)) OVER () AS IvaTot
    FROM #Aliquote A LEFT JOIN (SELECT tasso, MIN(nome) AS nome FROM Iva GROUP BY tasso) I ON I.tasso = A.iva GROUP BY A.iva, I.nome ORDER BY A.iva DESC
END
GO
-- Purchase VAT register, in the same four parts, keyed by IdFatturaAcquisto.
CREATE PROCEDURE [dbo].[Sel_Lista_Documenti_RegistroIvaAcq] @Partizione int, @Anno int, @Segno varchar(2), @Importo decimal(14,2), @datdal date, @datal date
AS
BEGIN
    IF @datdal IS NULL
        SELECT @datdal = DATEFROMPARTS(@Anno, CAST(RIGHT(IniPeriodo, 2) AS int), CAST(LEFT(IniPeriodo, 2) AS int)), @datal = EOMONTH(DATEFROMPARTS(@Anno, CAST(RIGHT(FinePeriodo, 2) AS int), 1))
        FROM Bas_PartizioneLiquidazioneIVA WHERE IdPartLiqIva = @Partizione
    SELECT FA.idFatturaAcquisto AS IdFatturaAcquisto, ISNULL(NULLIF(FA.protocollo, ''), FA.numero) AS numerof, FA.data AS dataf, FA.Progressivo, TD.DesTipoDoc AS tipof,
        COALESCE(NULLIF(F.ragioneSociale, ''), LTRIM(ISNULL(F.cognome, '') + ' ' + ISNULL(F.nome, ''))) AS contropartef, FA.totale AS totalef, FA.imposte AS impostaf
    INTO #Doc
    FROM FatturaAcquisto FA INNER JOIN Bas_TipologiaDocumento TD ON TD.IdTipoDoc = FA.Tipologia INNER JOIN Fornitore F ON F.idFornitore = FA.idFornitore
    WHERE FA.Tipologia = 4 AND FA.data BETWEEN @datdal AND @datal AND dbo.ImportoNelFiltro(FA.totale, @Segno, @Importo) = 1
    SELECT PF.idFatturaAcquisto AS IdFatturaAcquisto, PF.iva, SUM(PF.qta * PF.prezzo) AS imponibile, ROUND(SUM(PF.qta * PF.prezzo) * PF.iva / 100, 2) AS imposta
    INTO #Aliquote
    FROM ProdottoFatturaAcquisto PF INNER JOIN #Doc D ON D.IdFatturaAcquisto = PF.idFatturaAcquisto
    WHERE PF.iva IS NOT NULL GROUP BY PF.idFatturaAcquisto, PF.iva
    SELECT IdFatturaAcquisto, numerof, dataf, tipof, contropartef, totalef, impostaf FROM #Doc ORDER BY dataf, Progressivo
    SELECT IdFatturaAcquisto, iva, imponibile + imposta AS importo, imponibile, imposta FROM #Aliquote ORDER BY IdFatturaAcquisto, iva DESC
    SELECT D.IdFatturaAcquisto, ISNULL(SUM(A.imponibile + A.imposta), 0) AS importotot, ISNULL(SUM(A.imponibile), 0) AS imponibiletot, ISNULL(SUM(A.imposta), 0) AS impostatot
    FROM #Doc D LEFT JOIN #Aliquote A ON A.IdFatturaAcquisto = D.IdFatturaAcquisto GROUP BY D.IdFatturaAcquisto
    SELECT A.iva, I.nome, SUM(A.imponibile) AS imponibilesub, SUM(A.imposta) AS impostasub, SUM(SUM(A.imponibile)) OVER () AS ImpTot, SUM(SUM(A.imposta)) OVER () AS IvaTot
    FROM #Aliquote A LEFT JOIN (SELECT tasso, MIN(nome) AS nome FROM Iva GROUP BY tasso) I ON I.tasso = A.iva GROUP BY A.iva, I.nome ORDER BY A.iva DESC
END
GO
-- Expense register (FrmStampaRegistriSpese) of the purchase invoices dated between the two days: the
-- invoices with the period's taxable total, their taxable per cost account (0 = none), and per account.
CREATE PROCEDURE [dbo].[Sel_Lista_Documenti_RegistroIvaAcq_PerConto] @dataDal date, @dataAl date
AS
BEGIN
    SELECT FA.idFatturaAcquisto AS IdFatturaAcquisto, ISNULL(NULLIF(FA.protocollo, ''), FA.numero) AS numerof, FA.data AS dataf, FA.Progressivo, TD.DesTipoDoc AS tipof,
        COALESCE(NULLIF(F.ragioneSociale, ''), LTRIM(ISNULL(F.cognome, '') + ' ' + ISNULL(F.nome, ''))) AS contropartef, FA.totale AS totalef, FA.imposte AS impostaf,
        SUM(FA.totale - FA.imposte) OVER () AS ImponibileTotalef
    INTO #Doc
    FROM FatturaAcquisto FA INNER JOIN Bas_TipologiaDocumento TD ON TD.IdTipoDoc = FA.Tipologia INNER JOIN Fornitore F ON F.idFornitore = FA.idFornitore
    WHERE FA.Tipologia = 4 AND FA.data BETWEEN @dataDal AND @dataAl
    SELECT D.IdFatturaAcquisto, ISNULL(PF.IdContoSpese, 0) AS idContoSpese, CS.DesContoSpese AS contospese, SUM(PF.qta * PF.prezzo) AS imponibile, D.tipof, D.numerof, D.dataf, D.contropartef AS controparte
    INTO #Conti
    FROM #Doc D INNER JOIN ProdottoFatturaAcquisto PF ON PF.idFatturaAcquisto = D.IdFatturaAcquisto LEFT JOIN Bas_ContoSpese CS ON CS.IdContoSpese = PF.IdContoSpese
    GROUP BY D.IdFatturaAcquisto, PF.IdContoSpese, CS.DesContoSpese, D.tipof, D.numerof, D.dataf, D.contropartef
    SELECT IdFatturaAcquisto, numerof, dataf, tipof, contropartef, totalef, impostaf, ImponibileTotalef FROM #Doc ORDER BY dataf, Progressivo
    SELECT IdFatturaAcquisto, idContoSpese, contospese, imponibile, tipof, numerof, dataf, controparte FROM #Conti ORDER BY dataf, IdFatturaAcquisto, contospese
    SELECT idContoSpese, contospese AS ContoSpese, SUM(imponibile) AS imponibiletot FROM #Conti GROUP BY idContoSpese, contospese ORDER BY contospese
END
GO
-- The Zucchetti export of the period's invoices and credit notes not exported yet (all with
-- @flgriesporta 1): their customers (VAT number and tax code, when the customer has none, from the billing
-- address, where FrmClienti takes them), the documents with the billing address, their taxable and tax per rate.
CREATE PROCEDURE [dbo].[Sel_ExportZucchetti] @Partizione int, @Anno int, @datdal date, @datal date, @flgriesporta int
AS
BEGIN
    IF @datdal IS NULL
        SELECT @datdal = DATEFROMPARTS(@Anno, CAST(RIGHT(IniPeriodo, 2) AS int), CAST(LEFT(IniPeriodo, 2) AS int)), @datal = EOMONTH(DATEFROMPARTS(@Anno, CAST(RIGHT(FinePeriodo, 2) AS int), 1))
        FROM Bas_PartizioneLiquidazioneIVA WHERE IdPartLiqIva = @Partizione
    SELECT O.idOrdine AS idordine, O.tipologia, O.Protocollo, O.numero, O.dataOrdine, O.idCliente, O.idIndirizzoFatturazione, O.imponibile, O.imposta, O.totale
    INTO #Doc
    FROM Ordine O
    WHERE O.tipologia IN (1, 2) AND O.dataOrdine >= @datdal AND O.dataOrdine < DATEADD(day, 1, @datal) AND (@flgriesporta = 1 OR O.DatExportZucchetti IS NULL)
    SELECT CL.idCliente, CL.ragioneSociale, CL.cognome, CL.nome, ISNULL(NULLIF(CL.piva, ''), MAX(NULLIF(IC.PIva, ''))) AS piva, ISNULL(NULLIF(CL.cf, ''), MAX(NULLIF(IC.CodFis, ''))) AS cf
    FROM Cliente CL INNER JOIN #Doc D ON D.idCliente = CL.idCliente LEFT JOIN IndirizzoCliente IC ON IC.idIndirizzoCliente = D.idIndirizzoFatturazione
    GROUP BY CL.idCliente, CL.ragioneSociale, CL.cognome, CL.nome, CL.piva, CL.cf ORDER BY CL.idCliente
    SELECT D.idordine, D.tipologia, D.Protocollo, D.numero, D.dataOrdine, D.idCliente, D.imponibile, D.imposta, D.totale, IC.indirizzo, C.CAP AS cap, C.Nome AS comune, P.Sigla AS provincia
    FROM #Doc D LEFT JOIN IndirizzoCliente IC ON IC.idIndirizzoCliente = D.idIndirizzoFatturazione LEFT JOIN Comune C ON C.IDComune = IC.idComune LEFT JOIN Provincia P ON P.IDProvincia = C.IDProvincia
    ORDER BY D.dataOrdine, D.numero
    SELECT R.idOrdine AS idordine, R.iva, SUM(R.imponibile) AS imponibile, ROUND(SUM(R.imponibile) * R.iva / 100, 2) AS imposta
    FROM (SELECT idOrdine, iva, Imponibile AS imponibile FROM ProdottoOrdine UNION ALL SELECT O.idOrdine, I.tasso, O.ImportoSpese FROM Ordine O INNER JOIN Iva I ON I.idIva = O.IdIvaSpese WHERE O.ImportoSpese <> 0) R
        INNER JOIN #Doc D ON D.idordine = R.idOrdine
    WHERE R.iva IS NOT NULL GROUP BY R.idOrdine, R.iva ORDER BY R.idOrdine, R.iva DESC
END
GO
-- Marks the exported documents (@gruppo: their ids, "12,15,20") with the export's folder name.
CREATE PROCEDURE [dbo].[Update_FattureEsportateZucchetti] @gruppo varchar(8000), @dataprog varchar(10)
AS
UPDATE Ordine SET DatExportZucchetti = @dataprog WHERE CHARINDEX(',' + CAST(idOrdine AS varchar(20)) + ',', ',' + @gruppo + ',') > 0
GO
-- The last export, as its folder name: the day (yyyyMMdd) and the two-digit progressive.
CREATE PROCEDURE [dbo].[Sel_DatExportZucchetti]
AS
SELECT TOP 1 DatExportZucchetti FROM Ordine WHERE DatExportZucchetti IS NOT NULL ORDER BY DatExportZucchetti DESC
GO
-- Sales documents (Fattura): a document's lines, its header, and the customer's addresses for the document's pickers.
-- Sel_DettaglioFatture: the lines in their order; ExistsCollegato = 1 when a line of another document refers to this one.
-- The second result set is the stock movement type of the document (FrmRecesso reads it).
CREATE PROCEDURE [dbo].[Sel_DettaglioFatture] @idFattura bigint AS
BEGIN
SELECT po.IdProdOrdine, po.idProdotto, po.nome, po.riferimento, po.qta, po.prezzo, po.sconto, po.ImportoSconto, po.iva,
po.Imponibile, po.Lordo, po.IdDDT, po.IdTipologiaRow, po.IdFatturaDacconto, po.SiglaMisura, po.Id_Product_Attribute,
po.ConformitaRecesso AS conformitarecesso, tp.FlgMovMagazzino, o.IdStOrdineImport,
CASE WHEN (SELECT COUNT(*) FROM ProdottoOrdine c WHERE c.IdProdOrdineCollegato = po.IdProdOrdine) > 0 THEN 1 ELSE 0 END AS ExistsCollegato
FROM ProdottoOrdine po
INNER JOIN Ordine o ON o.idOrdine = po.idOrdine
LEFT JOIN Prodotto p ON p.idProdotto = po.idProdotto
LEFT JOIN Bas_TipologiaProdotti tp ON tp.IdTipoProd = p.tipologia
WHERE po.idOrdine = @idFattura
ORDER BY po.IdProdOrdine
SELECT TOP 1 idTipoMovimento FROM MovimentoMagazzino WHERE idDocumentoVendita = @idFattura
END
GO
-- Sel_FatturaByID: the header of one document; the header fields GSModel.Ordini.DTOOrdine names beyond the table's come empty.
CREATE PROCEDURE [dbo].[Sel_FatturaByID] @idOrdine bigint AS
BEGIN
SELECT o.*, CAST(0 AS tinyint) AS FlgVikRentCar, CAST(0 AS tinyint) AS FlgRitAcconto, CAST(0 AS tinyint) AS IdValuta,
CAST(NULL AS varchar(100)) AS ContributiDes, CAST(NULL AS decimal(12,2)) AS ContributiVal, CAST(NULL AS decimal(12,2)) AS ContributiImporto,
CAST(NULL AS decimal(12,2)) AS ContributiTotale, CAST(NULL AS int) AS IdIvaContributi, CAST(NULL AS tinyint) AS IdRitenuta,
CAST(NULL AS decimal(12,2)) AS Dovuto, CAST(NULL AS decimal(12,2)) AS ImponibileRitenuta, CAST(NULL AS decimal(12,2)) AS TotaleRitenuta,
CAST(NULL AS varchar(50)) AS PrgContratto, CAST(NULL AS varchar(500)) AS OtherFields, CAST(NULL AS varchar(10)) AS DataExportPCH4
FROM Ordine o
WHERE o.idOrdine = @idOrdine
END
GO
-- Sel_IndirizziClientiDocumenti: a customer's active addresses (or one address by id), each as a line for the
-- pickers (Key, Value) and as the text printed on the document, with the literal char(10) between its lines.
-- The VAT number and tax code: the customer's, else the address's (where FrmClienti keeps them).
CREATE PROCEDURE [dbo].[Sel_IndirizziClientiDocumenti] @idCliente int, @idIndirizzo bigint AS
BEGIN
SELECT i.idIndirizzoCliente AS [Key],
ISNULL(i.indirizzo, '') + ' ' + ISNULL(c.CAP, '') + ' ' + ISNULL(c.Nome, '') AS [Value],
ISNULL(i.Company, '') + 'char(10)' + ISNULL(i.Nome, '') + ' ' + ISNULL(i.Cognome, '') + 'char(10)' + ISNULL(i.indirizzo, '') + ' ' + ISNULL(i.indirizzo2, '') + 'char(10)' + ISNULL(c.CAP, '') + ' ' + ISNULL(c.Nome, '') + ' ' + ISNULL(pr.Sigla, '') AS IndirizzoSpedizioni,
ISNULL(cl.ragioneSociale, '') + 'char(10)' + ISNULL(cl.nome, '') + ' ' + ISNULL(cl.cognome, '') + 'char(10)' + ISNULL(i.indirizzo, '') + ' ' + ISNULL(i.indirizzo2, '') + 'char(10)' + ISNULL(c.CAP, '') + ' ' + ISNULL(c.Nome, '') + ' ' + ISNULL(pr.Sigla, '') + 'char(10)P.IVA ' + ISNULL(NULLIF(cl.piva, ''), ISNULL(i.PIva, '')) + ' C.F. ' + ISNULL(NULLIF(cl.cf, ''), ISNULL(i.CodFis, '')) AS IndirizzoFatturazioni,
i.idCliente AS IdParent, CAST(ISNULL(i.predefinito, 0) AS bit) AS predefinito
FROM IndirizzoCliente i
INNER JOIN Cliente cl ON cl.idCliente = i.idCliente
LEFT JOIN Comune c ON c.IDComune = i.idComune
LEFT JOIN Provincia pr ON pr.IDProvincia = c.IDProvincia
WHERE i.attivo = 1 AND (@idCliente = 0 OR i.idCliente = @idCliente) AND (@idIndirizzo = 0 OR i.idIndirizzoCliente = @idIndirizzo)
ORDER BY i.predefinito DESC, i.idIndirizzoCliente
END
GO
-- Shop plug-in (FrmSincroMaga, PluginImport): the web orders of the language get the numbering the
-- catalogue sync gives a new language ("/WEB-" and its code), and the stock movements not yet sent to
-- the shop, with the shop's ids of product, combination and shop (only products the shop has).
INSERT INTO [dbo].[Bas_NumerazioneDocumenti] ([NameNumDoc], [IdTipoDoc], [FlgAttivo]) VALUES ('/WEB-IT', 7, 1)
UPDATE [dbo].[Bas_Lang] SET [IdNumDoc] = (SELECT [IdNumDoc] FROM [dbo].[Bas_NumerazioneDocumenti] WHERE [NameNumDoc] = '/WEB-IT' AND [IdTipoDoc] = 7) WHERE [Id_lang] = 1
GO
CREATE PROCEDURE [dbo].[Sel_ListaMovimentiDaSincronizzare]
    @IdLang int
AS
BEGIN
    SELECT lm.IdMovimento, lm.DataMov, lm.segno, lm.quantity, WS.name AS nomeShop, ISNULL(pl.name, p.nome) AS nomeProdotto,
        CASE WHEN lm.id_product_attribute = 0 THEN '' ELSE dbo.DesCombinazione(lm.id_product_attribute, @IdLang) END AS Combinazione,
        p.WPS_id_product AS id_product, ISNULL(pa.WPS_id_product_attribute, 0) AS id_product_attribute, WS.WPS_id_shop AS id_shop, lm.id_shop_group
    FROM Log_MovimentiMagazzino lm
    JOIN Prodotto p ON p.idProdotto = lm.id_product
    JOIN WPS_shop WS ON WS.id_shop = lm.id_shop
    LEFT JOIN WPS_product_attribute pa ON pa.id_product_attribute = lm.id_product_attribute
    LEFT JOIN WPS_product_lang pl ON pl.id_product = lm.id_product AND pl.id_lang = @IdLang AND pl.id_shop = lm.id_shop
    WHERE p.WPS_id_product IS NOT NULL
    ORDER BY lm.IdMovimento
END
GO
-- Supplier fulfilment: FrmEleEvasione, FrmProdottiEvasione, FrmEvasioneMail.
-- The fulfilment dates of a customer order line: sent to the supplier (DataEva, set by FrmEvasioneMail),
-- confirmed by the supplier (DataCon) and available (DataDis), beside its own DataSca and DataRit.
ALTER TABLE [dbo].[ProdottoOrdine] ADD [DataEva] date NULL, [DataCon] date NULL, [DataDis] date NULL
GO
-- One page of the customer order lines (tipologia 7) whose product has a supplier. PO is the line with its
-- product's idFornitore and idProduttore; @varchar: a condition on it starting with AND, or empty.
-- @ckEva/@ckCon/@ckDis/@ckRit: 0 all, 1 with the date, 2 without; @DataDal/@DataAl bound DataEva;
-- @dataSca: due by that day; @NumOrd, @Cliente: the start of the order number and of the customer's surname.
CREATE PROCEDURE [dbo].[Sel_ListaEvasioneProdottiPaging] @intPage int, @intPageSize int, @OrderBY varchar(300), @varchar varchar(1000), @ckEva int, @ckCon int, @ckDis int, @ckRit int,
    @DataDal datetime, @DataAl datetime, @NumOrd varchar(30), @dataSca date, @CodRifForn varchar(100), @Cliente varchar(100)
AS
DECLARE @sql nvarchar(max)
SET @sql = N'SELECT PO.IdProdOrdine AS idProdOrdine, O.Protocollo, O.dataOrdine, LTRIM(RTRIM(ISNULL(C.cognome, '''') + '' '' + ISNULL(C.nome, '''') + '' '' + ISNULL(C.ragioneSociale, ''''))) AS Cliente,'
    + N' PO.nome AS Nome, PO.riferimento, PO.CodRifFornitore, LTRIM(RTRIM(ISNULL(F.cognome, '''') + '' '' + ISNULL(F.nome, '''') + '' '' + ISNULL(F.ragioneSociale, ''''))) AS Fornitore,'
    + N' PO.DataSca AS dataSca, PO.DataEva AS dataEva, PO.DataCon AS dataCon, PO.DataDis AS dataDis, PO.DataRit AS dataRit, PO.CodProdFornitore, PO.Note, C.cognome AS CognomeCliente, PO.qta,'
    + N' PR.name AS Produttore, CAST(COUNT(*) OVER () AS int) AS intTotalHits'
    + N' FROM (SELECT x.IdProdOrdine, x.idOrdine, x.nome, x.riferimento, x.CodRifFornitore, x.CodProdFornitore, x.Note, x.qta, x.DataSca, x.DataEva, x.DataCon, x.DataDis, x.DataRit,'
    + N' p.idFornitore, p.idProduttore FROM [dbo].[ProdottoOrdine] x INNER JOIN [dbo].[Prodotto] p ON p.idProdotto = x.idProdotto) PO'
    + N' INNER JOIN [dbo].[Ordine] O ON O.idOrdine = PO.idOrdine INNER JOIN [dbo].[Fornitore] F ON F.idFornitore = PO.idFornitore'
    + N' LEFT JOIN [dbo].[Cliente] C ON C.idCliente = O.idCliente LEFT JOIN [dbo].[Produttore] PR ON PR.idProduttore = PO.idProduttore'
    + N' WHERE O.tipologia = 7'
    + N' AND (@ckEva = 0 OR (@ckEva = 1 AND PO.DataEva IS NOT NULL) OR (@ckEva = 2 AND PO.DataEva IS NULL))'
    + N' AND (@ckCon = 0 OR (@ckCon = 1 AND PO.DataCon IS NOT NULL) OR (@ckCon = 2 AND PO.DataCon IS NULL))'
    + N' AND (@ckDis = 0 OR (@ckDis = 1 AND PO.DataDis IS NOT NULL) OR (@ckDis = 2 AND PO.DataDis IS NULL))'
    + N' AND (@ckRit = 0 OR (@ckRit = 1 AND PO.DataRit IS NOT NULL) OR (@ckRit = 2 AND PO.DataRit IS NULL))'
    + N' AND (@DataDal IS NULL OR PO.DataEva >= CAST(@DataDal AS date)) AND (@DataAl IS NULL OR PO.DataEva <= CAST(@DataAl AS date))'
    + N' AND (@dataSca IS NULL OR PO.DataSca <= @dataSca) AND ISNULL(O.Protocollo, '''') LIKE @NumOrd + ''%'''
    + N' AND ISNULL(PO.CodRifFornitore, '''') LIKE ''%'' + @CodRifForn + ''%'' AND ISNULL(C.cognome, '''') LIKE @Cliente + ''%'''
    + ISNULL(@varchar, '')
    + N' ORDER BY ' + @OrderBY + N' OFFSET (@intPage - 1) * @intPageSize ROWS FETCH NEXT @intPageSize ROWS ONLY'
EXEC sp_executesql @sql, N'@intPage int, @intPageSize int, @ckEva int, @ckCon int, @ckDis int, @ckRit int, @DataDal datetime, @DataAl datetime, @NumOrd varchar(30), @dataSca date, @CodRifForn varchar(100), @Cliente varchar(100)',
    @intPage, @intPageSize, @ckEva, @ckCon, @ckDis, @ckRit, @DataDal, @DataAl, @NumOrd, @dataSca, @CodRifForn, @Cliente
GO
-- Purchase invoices and payments: FatturaAcquisto's header and lines, the payments list
-- (FrmElePagamenti) and the expense accounts a purchase line can be booked to.
INSERT INTO [dbo].[Bas_ContoSpese] ([DesContoSpese]) VALUES ('Merci c/acquisti')
INSERT INTO [dbo].[Bas_ContoSpese] ([DesContoSpese]) VALUES ('Spese di trasporto')
GO
-- The header of one purchase document; a return gives the invoice it comes from as RifFattura.
CREATE PROCEDURE [dbo].[Sel_FatturaAcquistoByID] @idFattura bigint AS
BEGIN
SET NOCOUNT ON
SELECT FA.idFornitore, FA.IdNumDoc, 'Riferimento fattura ' + FR.numero + ' del ' + CONVERT(varchar(10), FR.data, 103) AS RifFattura,
FA.data, FA.numero AS Numero, FA.Progressivo, FA.Note, FA.totale, FA.imposte, FA.imponibile, FA.IdIndirizzoSpedizione
FROM FatturaAcquisto FA LEFT JOIN FatturaAcquisto FR ON FR.idFatturaAcquisto = FA.IdFattRelativa
WHERE FA.idFatturaAcquisto = @idFattura
END
GO
-- The lines of one purchase document in the order they were entered, with their expense account.
CREATE PROCEDURE [dbo].[Sel_ProdottiFatturaAcquisto] @idFattura bigint AS
BEGIN
SET NOCOUNT ON
SELECT PF.IdFAProdotto, PF.idProdotto AS IdProdotto, PF.Nome, PF.qta, PF.prezzo AS Prezzo, PF.iva, PF.IdContoSpese, CS.DesContoSpese, PF.Id_Product_Attribute, PF.IdTipologiaRow
FROM ProdottoFatturaAcquisto PF LEFT JOIN Bas_ContoSpese CS ON CS.IdContoSpese = PF.IdContoSpese
WHERE PF.idFatturaAcquisto = @idFattura
ORDER BY PF.IdFAProdotto
END
GO
-- One page of the payments of invoices, credit notes and receipts (Entrata, a credit note's as Uscita) and of
-- purchase invoices (Uscita, a supplier return's as Entrata), with the sums of the whole selection.
-- Cells read by position: 1 idOrdine, 2 idFatturaAcquisto, 3 tipologia, 12 IdSottoTipoFattura.
-- @varchar: text of the customer or supplier, its quotes doubled by the screen; @ChkEntrata, @ChkUscita: 1 lists
-- that side; @Saldato -1 all, 0 open, 1 settled; @DataDal, @DataAl NULL leave the range open; @intPageSize 0 every row.
CREATE PROCEDURE [dbo].[Sel_ListaPagamentiPaging]
    @intPage int, @intPageSize int, @OrderBY nvarchar(200), @varchar nvarchar(200), @ChkEntrata int, @ChkUscita int, @Saldato int, @DataDal datetime, @DataAl datetime, @idShop tinyint
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @sql nvarchar(max)
    SET @varchar = REPLACE(@varchar, '''''', '''')
    IF ISNULL(@OrderBY, '') = '' SET @OrderBY = 'data DESC'
    SET @sql = N'SELECT T.*, SUM(T.Entrata) OVER () AS SommaEntrate, SUM(T.Uscita) OVER () AS SommaUscite, COUNT(*) OVER () AS intTotalHits FROM (
SELECT P.idPagamento, P.idOrdine, CAST(0 AS bigint) AS idFatturaAcquisto, CAST(O.tipologia AS int) AS tipologia, P.data, TD.DesTipoDoc + '' '' + ISNULL(O.Protocollo, '''') AS NumDocumento,
LTRIM(RTRIM(ISNULL(C.ragioneSociale, '''') + '' '' + ISNULL(C.cognome, '''') + '' '' + ISNULL(C.nome, ''''))) AS Destinatario, TP.nome AS TipoPagamento,
CASE WHEN O.tipologia <> 2 THEN P.importo END AS Entrata, CASE WHEN O.tipologia = 2 THEN P.importo END AS Uscita,
CAST(ISNULL(P.saldato, 0) AS bit) AS saldato, P.note, ISNULL(O.IdSTFattura, 0) AS IdSottoTipoFattura
FROM Pagamento P INNER JOIN Ordine O ON O.idOrdine = P.idOrdine INNER JOIN Cliente C ON C.idCliente = O.idCliente
LEFT JOIN Bas_TipologiaDocumento TD ON TD.IdTipoDoc = O.tipologia LEFT JOIN TipoPagamento TP ON TP.idTipoPagamento = P.idTipoPagamento
WHERE O.tipologia IN (1, 2, 10) AND P.softdeleted = 0 AND P.id_shop = @idShop
UNION ALL
SELECT P.idPagamento, CAST(0 AS bigint), FA.idFatturaAcquisto, CAST(FA.Tipologia AS int), P.data, TD.DesTipoDoc + '' '' + ISNULL(FA.numero, ''''),
LTRIM(RTRIM(ISNULL(F.ragioneSociale, '''') + '' '' + ISNULL(F.cognome, '''') + '' '' + ISNULL(F.nome, ''''))), TP.nome,
CASE WHEN FA.Tipologia = 5 THEN P.importo END, CASE WHEN FA.Tipologia <> 5 THEN P.importo END,
CAST(ISNULL(P.saldato, 0) AS bit), P.note, 0
FROM Pagamento P INNER JOIN FatturaAcquisto FA ON FA.idFatturaAcquisto = P.idFatturaAcquisto INNER JOIN Fornitore F ON F.idFornitore = FA.idFornitore
LEFT JOIN Bas_TipologiaDocumento TD ON TD.IdTipoDoc = FA.Tipologia LEFT JOIN TipoPagamento TP ON TP.idTipoPagamento = P.idTipoPagamento
WHERE P.softdeleted = 0 AND P.id_shop = @idShop) T
WHERE T.Destinatario LIKE ''%'' + @varchar + ''%'' AND ((@ChkEntrata = 1 AND T.Entrata IS NOT NULL) OR (@ChkUscita = 1 AND T.Uscita IS NOT NULL))
AND (@Saldato = -1 OR T.saldato = @Saldato) AND (@DataDal IS NULL OR T.data >= CAST(@DataDal AS date)) AND (@DataAl IS NULL OR T.data <= CAST(@DataAl AS date))
ORDER BY ' + @OrderBY + N', idPagamento'
    IF @intPageSize > 0 SET @sql = @sql + N' OFFSET (@intPage - 1) * @intPageSize ROWS FETCH NEXT @intPageSize ROWS ONLY'
    EXEC sp_executesql @sql, N'@intPage int, @intPageSize int, @varchar nvarchar(200), @ChkEntrata int, @ChkUscita int, @Saldato int, @DataDal datetime, @DataAl datetime, @idShop tinyint',
        @intPage, @intPageSize, @varchar, @ChkEntrata, @ChkUscita, @Saldato, @DataDal, @DataAl, @idShop
END
GO
-- Withdrawals (recesso): the list of the cases, a case's attachments and messages and its
-- delete; the customer's documents a new document may take lines from (FrmRecesso, Fattura) and
-- the lines a case takes from one of them.
-- One page of the cases (tipologia 8). @varchar: text searched in the customer's names (the screen
-- doubles its quotes); @NumDoc: the start of the protocol; @OrderBY: the ORDER BY of the column tags.
-- DesDocCollegatiPost: the credit notes issued from the case, "text|id" for one, "N documenti|desc!id?desc!id?" for more.
CREATE PROCEDURE [dbo].[Sel_ListaRecessoPaging] @intPage int, @intPageSize int, @OrderBY varchar(500), @varchar varchar(200), @Saldato int, @DataDal datetime, @DataAl datetime, @NumDoc varchar(30)
AS
BEGIN
    DECLARE @sql nvarchar(max)
    SET @varchar = REPLACE(ISNULL(@varchar, ''), '''''', '''')
    IF ISNULL(@OrderBY, '') = '' SET @OrderBY = 'dataOrdine DESC'
    SELECT o.idOrdine AS IdRecesso,
        (SELECT COUNT(*) FROM Ordine n WHERE n.idOrdineRelativo = o.idOrdine AND n.tipologia = 2) AS Notacredito,
        (SELECT STRING_AGG(po.nome, ', ') FROM ProdottoOrdine po WHERE po.idOrdine = o.idOrdine AND po.idProdotto IS NOT NULL AND ISNULL(po.ConformitaRecesso, '') = '') AS prodottisenzaconformita,
        (SELECT STRING_AGG(BT.DesTipoDoc + ' ' + ISNULL(n.Protocollo, '') + '!' + CAST(n.idOrdine AS varchar(20)) + '?', '') FROM Ordine n INNER JOIN Bas_TipologiaDocumento BT ON BT.IdTipoDoc = n.tipologia WHERE n.idOrdineRelativo = o.idOrdine AND n.tipologia = 2) AS Collegati
    INTO #Recessi
    FROM Ordine o LEFT JOIN Cliente c ON c.idCliente = o.idCliente
    WHERE o.tipologia = 8
        AND (@DataDal IS NULL OR CAST(o.dataOrdine AS date) >= CAST(@DataDal AS date)) AND (@DataAl IS NULL OR CAST(o.dataOrdine AS date) <= CAST(@DataAl AS date))
        AND (ISNULL(@NumDoc, '') = '' OR o.Protocollo LIKE @NumDoc + '%')
        AND (@varchar = '' OR ISNULL(c.cognome, '') + ' ' + ISNULL(c.nome, '') LIKE '%' + @varchar + '%' OR ISNULL(c.nome, '') + ' ' + ISNULL(c.cognome, '') LIKE '%' + @varchar + '%' OR c.ragioneSociale LIKE '%' + @varchar + '%')
    SET @sql = N'SELECT o.idOrdine, o.tipologia AS Tipologia, o.dataOrdine, LTRIM(ISNULL(Cliente.cognome, '''') + '' '' + ISNULL(Cliente.nome, '''') + '' '' + ISNULL(Cliente.ragioneSociale, '''')) AS Destinatario,'
        + N' o.Protocollo AS protocollo, CASE WHEN r.Notacredito = 1 THEN REPLACE(REPLACE(r.Collegati, ''?'', ''''), ''!'', ''|'') WHEN r.Notacredito > 1 THEN CAST(r.Notacredito AS varchar(10)) + '' documenti|'' + r.Collegati END AS DesDocCollegatiPost,'
        + N' o.DatSendMail, o.EmailCliente, o.EsitoRecesso, o.note AS Note, o.IdIncTras, o.DataOraIniTrasp, o.DataArrivo, r.prodottisenzaconformita, r.Notacredito, COUNT(*) OVER () AS intTotalHits'
        + N' FROM #Recessi r INNER JOIN Ordine o ON o.idOrdine = r.IdRecesso LEFT JOIN Cliente ON Cliente.idCliente = o.idCliente'
        + N' LEFT JOIN Bas_TipologiaDocumento BT ON BT.IdTipoDoc = o.tipologia LEFT JOIN Bas_SottoTipoFattura BST ON BST.IdSTFattura = o.IdSTFattura'
        + N' ORDER BY ' + @OrderBY + N', o.idOrdine OFFSET (@intPage - 1) * @intPageSize ROWS FETCH NEXT @intPageSize ROWS ONLY'
    EXEC sp_executesql @sql, N'@intPage int, @intPageSize int', @intPage, @intPageSize
    DROP TABLE #Recessi
END
GO
-- A case's messages and attachments go with it; its lines, payments, links and stock movements
-- are deleted with the document.
CREATE PROCEDURE [dbo].[Del_Recesso] @IdOrdine bigint, @IdTipoDoc int
AS
BEGIN
    DELETE FROM Dat_MessaggiRecesso WHERE IdOrdine = @IdOrdine
    DELETE FROM Dat_AllegatiOrdine WHERE IdOrdine = @IdOrdine
    DELETE FROM Ordine WHERE idOrdine = @IdOrdine AND tipologia = @IdTipoDoc
END
GO
CREATE PROCEDURE [dbo].[Sel_ListaAllegati] @idOrdine bigint
AS
SELECT IdAllegato, IdOrdine AS idOrdine, Percorso AS percorso, DataCaricamento AS datacaricamento FROM Dat_AllegatiOrdine WHERE IdOrdine = @idOrdine ORDER BY IdAllegato
GO
-- DirezioneMess: 0 received from the customer, 1 sent.
CREATE PROCEDURE [dbo].[Sel_ListaMessaggiRecesso] @idOrdine bigint
AS
SELECT IdMessaggio, IdOrdine AS idOrdine, TestoMessaggio, DataMessaggio, DirezioneMess, Email FROM Dat_MessaggiRecesso WHERE IdOrdine = @idOrdine ORDER BY DataMessaggio, IdMessaggio
GO
-- The customer's documents offered for a new document, Key "row type|id|number|date|referenced invoice":
-- a case (8) takes the lines of an invoice; an advance invoice (1, sub-type 4) the advance paid on an
-- order; another invoice deducts (row type 4) an advance invoice not deducted yet.
CREATE PROCEDURE [dbo].[Sel_ListaDocumentiClientePerNuovaFattura] @idCliente int, @IdTipoFattura int, @IdTipoDocumento int
AS
BEGIN
    SELECT CASE WHEN @IdTipoDocumento = 1 AND @IdTipoFattura <> 4 THEN '4' ELSE '6' END + '|' + CAST(o.idOrdine AS varchar(20)) + '|' + ISNULL(o.Protocollo, '') + '|' + CONVERT(varchar(10), o.dataOrdine, 103)
            + '|' + CASE WHEN o.tipologia = 1 THEN CAST(o.idOrdine AS varchar(20)) ELSE '0' END AS [Key],
        BT.DesTipoDoc + ' n. ' + ISNULL(o.Protocollo, '') + ' del ' + CONVERT(varchar(10), o.dataOrdine, 103) AS [Value]
    FROM Ordine o INNER JOIN Bas_TipologiaDocumento BT ON BT.IdTipoDoc = o.tipologia
    WHERE o.idCliente = @idCliente
        AND ((@IdTipoDocumento = 8 AND o.tipologia = 1)
        OR (@IdTipoDocumento = 1 AND @IdTipoFattura = 4 AND o.tipologia = 7 AND EXISTS (SELECT 1 FROM Pagamento p WHERE p.idOrdine = o.idOrdine AND p.FlgAcconto = 1))
        OR (@IdTipoDocumento = 1 AND @IdTipoFattura <> 4 AND o.tipologia = 1 AND o.IdSTFattura = 4 AND NOT EXISTS (SELECT 1 FROM ProdottoOrdine d WHERE d.IdDDT = o.idOrdine AND d.IdTipologiaRow = 4)))
    ORDER BY o.dataOrdine DESC, o.idOrdine DESC
END
GO
-- The product lines of a customer's document that a case may take back, with the stock flag of
-- their product type; then its carrier and addresses.
CREATE PROCEDURE [dbo].[Sel_DettaglioDocumentoClienteDaInserireRecesso] @idOrdine bigint, @idTipoDoc int
AS
BEGIN
    SELECT ISNULL(po.IdTipologiaRow, 1) AS IdTipologiaRow, po.IdFatturaDacconto AS idOrdine, po.prezzo, po.sconto, po.iva, po.qta, po.idProdotto, po.nome,
        po.Imponibile, po.Lordo, tp.FlgMovMagazzino, po.IdProdOrdine, po.SiglaMisura AS Siglamisura, po.riferimento AS Riferimento
    FROM ProdottoOrdine po LEFT JOIN Prodotto p ON p.idProdotto = po.idProdotto LEFT JOIN Bas_TipologiaProdotti tp ON tp.IdTipoProd = p.tipologia
    WHERE po.idOrdine = @idOrdine AND po.idProdotto IS NOT NULL AND ISNULL(po.IdTipologiaRow, 1) = 1
    ORDER BY po.IdProdOrdine
    SELECT idVettore, idIndirizzoFatturazione, idIndirizzoSpedizione FROM Ordine WHERE idOrdine = @idOrdine
END
GO
-- Extra charges (FrmSpese): every charge, active or not, with the name of its VAT rate.
CREATE PROCEDURE [dbo].[Sel_ListaSpese] AS
SELECT s.IdSpese AS idspese, s.DesSpese, s.Importo, i.nome AS NomeIVA, s.FlgAttivo, s.IdIva AS idIva
FROM Bas_Spese s
LEFT JOIN Iva i ON i.idIva = s.IdIva
ORDER BY s.DesSpese
GO
