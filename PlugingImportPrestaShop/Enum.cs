namespace PlugingImportPrestaShop
{
    /// <summary>
    /// Nested enum sits inside a class named Enum, so code refers to it as Enum.IndiceLista; inside
    /// this namespace that name shadows System.Enum.
    /// </summary>
    public class Enum
    {
        /// <summary>
        /// Values are explicit and have gaps (no 32 or 34), so a member's number must never be
        /// changed or reused; code that stores or sends these numbers depends on them staying
        /// fixed.
        /// </summary>
        public enum IndiceLista
        {
            Category = 1,
            Product = 2,
            Attribute_group = 3,
            Attribute_group_lang = 4,
            Attribute_group_shop = 5,
            Attribute = 6,
            Attribute_lang = 7,
            Attribute_shop = 8,
            Product_lang = 9,
            Product_attribute = 10,
            Product_attribute_combination = 11,
            GetOrdine = 12,
            Category_group = 13,
            Shop = 14,
            Category_lang = 15,
            Category_product = 16,
            Category_shop = 17,
            Lingue = 18,
            Getlistaordini = 19,
            Getlistaprodotti = 20,
            Produttori = 21,
            CartRule = 22,
            Stock_available = 23,
            Order_state = 24,
            Order_state_lang = 25,
            Segnacomeimportato = 26,
            Sincronizzamovimento = 27,
            GetEstraiStringCombinazione = 28,
            Getcount = 29,
            GetVersione = 30,
            Bestkit_custompayment = 31,
            /// <summary>
            /// Jumps from 31 to 33; keep the explicit value rather than letting it follow the
            /// previous member.
            /// </summary>
            UpdateStatoOrdine=33,
            MessaggiOrdini = 35,
            SegnacomeimportatoMessaggioOrdine=36,
            /// <summary>
            /// The names Sincronizza uses for the same lists; each has the number of the list above.
            /// ToString of such a number may give either name; the "limit_" keys only need it to be
            /// the same each time.
            /// </summary>
            eWPS_category = Category,
            eWPS_product = Product,
            eWPS_attribute_group = Attribute_group,
            eWPS_attribute_group_lang = Attribute_group_lang,
            eWPS_attribute_group_shop = Attribute_group_shop,
            eWPS_attribute = Attribute,
            eWPS_attribute_lang = Attribute_lang,
            eWPS_attribute_shop = Attribute_shop,
            eWPS_product_lang = Product_lang,
            eWPS_product_attribute = Product_attribute,
            eWPS_product_attribute_combination = Product_attribute_combination,
            eWPS_category_group = Category_group,
            eWPS_shop = Shop,
            eWPS_category_lang = Category_lang,
            eWPS_category_product = Category_product,
            eWPS_category_shop = Category_shop,
            eBas_Lang = Lingue,
            eWPS_manufacturer = Produttori,
            eWPS_stock_available = Stock_available,
            eSincronizzaMovimentoMAgazzino = Sincronizzamovimento,
            eOccorreinEcounter = Getcount,
            eVersione = GetVersione,
            eEstraiMessaggiOrdine = MessaggiOrdini,
            eAggiornaMessaggioOrdine = SegnacomeimportatoMessaggioOrdine
        }

        /// <summary>
        /// Action types of the e-mail template rows made for a new language (Bas_TipoAzioni ids,
        /// as SrvBasEmailTemplate.Add makes them).
        /// </summary>
        public enum TipoAzione : byte
        {
            eVendita = 2,
            eQuotazioneVendita = 3
        }

        /// <summary>
        /// Document type of web orders (Bas_TipologiaDocumento id 7, Ordine).
        /// </summary>
        public enum TipoDocumento : byte
        {
            eOrdineWeb = 7
        }
    }
}
