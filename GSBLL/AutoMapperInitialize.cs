/*
 * Builds the one AutoMapper configuration that converts data-layer entities to DTO objects and
 * back. Initialize takes a lock, checks _initialized and passes BaseConfig to the static
 * Mapper.Initialize, so the configuration runs once per process. Calls to Mapper.Map, such as the
 * one in BLLBasStatoOrdineImportLang, need it to have run first. Most pairs map members by
 * matching names. A few entity-to-DTO maps read values from related entities, turn a byte flag
 * into text, or put defaults in place of nulls.
 */
using GestionaleSempliceDataModels;
using GestionaleSempliceDataModels.DBCoreUtenti;
using GSModel.Azioni;
using GSModel.Clienti;
using GSModel.DBCoreUtenti.Database;
using GSModel.EmailTemplate;
using GSModel.Geo;
using GSModel.Indirizzi;
using GSModel.Ordini;
using GSModel.Prodotti;
using GSModel.Tabelle;
using GSModel.TabelleDiBase;
using GSModel.Utenti;
using GSModel.WPS;
using System;

namespace GSBLL
{
    public static class AutoMapperInitialize
    {
        /// <summary>
        /// Turns a flag byte into text: 0 gives "No", 1 gives "Si", and any other value, such as 2,
        /// gives an empty string. It fills the DTO's Attivo member from FlgAttivo.
        /// </summary>
        private static string ByteTOSiNo(Byte value)
        {
            switch (value)
            {
                case 0:
                    return "No";
                case 1:
                    return "Si";
                default:
                    return "";
            }
        }
        /// <summary>
        /// Read and written only inside the lock. It is set only after Mapper.Initialize returns,
        /// so if the configuration throws, the flag stays false and a later call tries again.
        /// </summary>
        private static bool _initialized;
        /// <summary>
        /// Configures the static Mapper once, at program start; later calls do nothing.
        /// </summary>
        public static void Initialize()
        {
            // Locking on the type object makes concurrent first calls wait for each other, so the
            // configuration cannot run twice.
            lock (typeof(AutoMapperInitialize))
            {
                if (_initialized) return;
                AutoMapper.Mapper.Initialize(cfg =>
                {
                    BaseConfig(cfg);
                });
                _initialized = true;
            }
        }

       
        private static void BaseConfig(AutoMapper.IMapperConfigurationExpression cfg)
        {

            #region common
            // Maps string members so that a null source becomes an empty string. It applies to
            // string members in the maps registered below.
            cfg.CreateMap<string, string>().ConvertUsing(s => s ?? "");
            #endregion

            #region Tabelle di Base
            //Account Email
            cfg.CreateMap<DTOAccountEmail, Bas_AccountEmail>();
            cfg.CreateMap<Bas_AccountEmail, DTOAccountEmail>();

            // Ordini
            cfg.CreateMap<DTOOrdine, Ordine>();
            cfg.CreateMap<Ordine, DTOOrdine>();

            // Listini
            cfg.CreateMap<DTOListino, Bas_Listini>();
            cfg.CreateMap<Bas_Listini, DTOListino>();

            // DataBase
            cfg.CreateMap<DTOBas_DataBase, Bas_DataBase>();
            cfg.CreateMap<Bas_DataBase, DTOBas_DataBase>();

            // Utenti
            cfg.CreateMap<DTOUtente, Dat_Utenti>();
            // The first lambda names the destination member and the second reads the source,
            // despite the parameter names src and dst. Attivo is text computed from FlgAttivo, so
            // an active user with FlgAttivo 1 shows "Si".
            cfg.CreateMap<Dat_Utenti, DTOUtente>()
                .ForMember(src => src.Attivo, opt => opt.MapFrom(dst => ByteTOSiNo(dst.FlgAttivo)));

            
            //Azioni
            cfg.CreateMap<DTOAzioneSend, Dat_Azioni>();
            cfg.CreateMap<Dat_Azioni, DTOAzioneSend>();

            //BasNazioni
            cfg.CreateMap<DTOBasNazioni, Bas_Nazioni>();
            cfg.CreateMap<Bas_Nazioni, DTOBasNazioni>();

            //indirizzi Cliente
            cfg.CreateMap<DTOIndirizzoCliente, IndirizzoCliente>();
            // Cap is not read from the address itself but from CAP on the related Comune.
            cfg.CreateMap<IndirizzoCliente, DTOIndirizzoCliente>()
                .ForMember(src => src.Cap, opt => opt.MapFrom(dst => dst.Comune.CAP));

            // WPS shop
            cfg.CreateMap<DTOWPSshop, WPS_shop>();
            cfg.CreateMap<WPS_shop, DTOWPSshop>();

            // Lingue
            cfg.CreateMap<DTOBasLang, Bas_Lang>();
            cfg.CreateMap<Bas_Lang, DTOBasLang>();

            // Tipo Azioni
            cfg.CreateMap<DTOBasTipoAzioni, Bas_TipoAzioni>();
            cfg.CreateMap<Bas_TipoAzioni, DTOBasTipoAzioni>();

            // Allegati Azioni
            cfg.CreateMap<DTODatAllegatiAzione, Dat_AllegatiAzione>();
            cfg.CreateMap<Dat_AllegatiAzione, DTODatAllegatiAzione>();

            #endregion
            #region gestione clienti
            // Clienti
            cfg.CreateMap<DTOCliente, Cliente>();
            // The list, birth-town and nation IDs are read from the related Bas_Listini, Comune
            // and Bas_Nazioni entities. A null genere becomes false, a null idListino becomes 0
            // and a null tipologia becomes -1.
            cfg.CreateMap<Cliente, DTOCliente>()
                .ForMember(src => src.idListino, opt => opt.MapFrom(dst => dst.Bas_Listini.IdListino))
                .ForMember(src => src.IdComuneNasc, opt => opt.MapFrom(dst => dst.Comune.IDComune))
                .ForMember(src => src.IdNazione, opt => opt.MapFrom(dst => dst.Bas_Nazioni.IdNazione))
                .ForMember(dest => dest.genere, opt => opt.NullSubstitute(false))
                .ForMember(dest => dest.idListino, opt => opt.NullSubstitute(0))
                .ForMember(dest => dest.tipologia, opt => opt.NullSubstitute(-1));
            #endregion

            #region Gestione Prodotti
            // Prodotto
            cfg.CreateMap<DTOProdotto, Prodotto>();
            cfg.CreateMap<Prodotto, DTOProdotto>();

            // Prodotto ordine
            cfg.CreateMap<DTOProdottoOrdine, ProdottoOrdine>();
            // The product type and the WPS_id_product value are copied from the related Prodotto,
            // so each order line carries them without a second lookup.
            cfg.CreateMap<ProdottoOrdine, DTOProdottoOrdine>()
                .ForMember(src => src.IdTipoProdotto, opt => opt.MapFrom(dst => dst.Prodotto.tipologia))
                .ForMember(src => src.WPS_id_product, opt => opt.MapFrom(dst => dst.Prodotto.WPS_id_product));
            #endregion

            #region Sottotipi Ordini
            // Stato Ordine Import
            cfg.CreateMap<DTOBasStatoOrdineImport, Bas_StatoOrdineImport>();
            cfg.CreateMap<Bas_StatoOrdineImport, DTOBasStatoOrdineImport>();
            // Stato Ordine Import Lingua
            cfg.CreateMap<DTOBasStatoOrdineImportLang, Bas_StatoOrdineImport_Lang>();
            cfg.CreateMap<Bas_StatoOrdineImport_Lang, DTOBasStatoOrdineImportLang>();
            #endregion

            #region Templates
            // WPS Atributi comnbinazione
            cfg.CreateMap<DTOWPS_product_attribute, WPS_product_attribute>();
            cfg.CreateMap<WPS_product_attribute, DTOWPS_product_attribute>();

            // Template di base
            cfg.CreateMap<DTOBasEmailTemplate, Bas_EmailTemplate>();
            cfg.CreateMap<Bas_EmailTemplate, DTOBasEmailTemplate>();
            // Template Lingua
            cfg.CreateMap<DTOBasEmailTemplateLang, Bas_EmailTemplateLang>();
            // Des_Lang and Des_Azione are copied from the related language row and action-type
            // row, so the DTO has readable names beside the IDs.
            cfg.CreateMap<Bas_EmailTemplateLang, DTOBasEmailTemplateLang>()
                .ForMember(src => src.Des_Lang, opt => opt.MapFrom(dst => dst.Bas_Lang.Des_Lang))
            .ForMember(src => src.Des_Azione, opt => opt.MapFrom(dst => dst.Bas_TipoAzioni.DesTipoAzione));
            #endregion
        }
    }
}
