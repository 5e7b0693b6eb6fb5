-- Tables, keys and seed rows of the program's databases (GSPCoreUtenti and the company database).
-- Run by License.Script.ScriptTable on each new database: one transaction, batches split on GO lines.
-- Columns as the EF6 contexts GSDataModel and DBCoreUtenti map them (003_GestionaleSempliceDataModels).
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
INSERT INTO [dbo].[Comune] ([Nome], [CAP], [CodCatastale], [IDProvincia], [idNazione], [Attivo]) VALUES ('Fiumicino', '00054', 'M297', 1, 1, 1)
INSERT INTO [dbo].[Comune] ([Nome], [CAP], [CodCatastale], [IDProvincia], [idNazione], [Attivo]) VALUES ('Milano', '20121', 'F205', 2, 1, 1)
INSERT INTO [dbo].[Comune] ([Nome], [CAP], [CodCatastale], [IDProvincia], [idNazione], [Attivo]) VALUES ('Sesto San Giovanni', '20099', 'I690', 2, 1, 1)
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
    SET @sql = @sql + N' ORDER BY ' + @OrderBY + N' OFFSET ' + CAST((@intPage - 1) * @intPageSize AS nvarchar(20)) + N' ROWS FETCH NEXT ' + CAST(@intPageSize AS nvarchar(20)) + N' ROWS ONLY'
    EXEC sp_executesql @sql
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
    SET @sql = @sql + N' ORDER BY ' + @OrderBY + N' OFFSET ' + CAST((@intPage - 1) * @intPageSize AS nvarchar(20)) + N' ROWS FETCH NEXT ' + CAST(@intPageSize AS nvarchar(20)) + N' ROWS ONLY'
    EXEC sp_executesql @sql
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
