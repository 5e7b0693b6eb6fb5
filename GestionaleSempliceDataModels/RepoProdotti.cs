using GestionaleSempliceDataModels.PrivateModels;
using System.Collections.Generic;
using System.Linq;

namespace GestionaleSempliceDataModels
{
    public class RepoProdotti : RepoBase
    {
        /// <summary>
        /// Every product with its sale and purchase VAT rates (the purchase rate falls back to the
        /// sale one), the stock flag of its type and its unit. Callers filter it further, in SQL.
        /// </summary>
        public IQueryable<ProdottiLista> ListaProdottiListe
        {
            get
            {
                return _db.Prodotto.Select(p => new ProdottiLista
                {
                    idProdotto = p.idProdotto,
                    nome = p.nome,
                    prezzo = p.prezzo,
                    CostoAcquisto = p.CostoAcquisto,
                    tassoIva = p.Iva.tasso,
                    tassoIvaAcquisto = _db.Iva.Where(i => i.idIva == p.IdIvaAcquisto).Select(i => (decimal?)i.tasso).FirstOrDefault() ?? p.Iva.tasso,
                    sconto = p.sconto,
                    FlgMovMagazzino = p.Bas_TipologiaProdotti.FlgMovMagazzino,
                    Siglamisura = p.Misura1.sigla ?? p.misura,
                    Riferimento = p.riferimento
                });
            }
        }

        /// <summary>
        /// One product, named in the given language and shop when a name is stored there. A
        /// combination (idProdottoAttributo above 0) adds its price impact and brings its own
        /// reference. Null when the product does not exist.
        /// </summary>
        public ProdottiLista getProdottoListe(long idProdotto, int idProdottoAttributo, short idLang, byte idShop)
        {
            ProdottiLista prodotto = ListaProdottiListe.Where(p => p.idProdotto == idProdotto).FirstOrDefault();
            if (prodotto == null) return null;

            string nome = _db.WPS_product_lang.Where(p => p.id_product == idProdotto && p.id_lang == idLang && p.id_shop == idShop).Select(p => p.name).FirstOrDefault();
            if (!string.IsNullOrEmpty(nome)) prodotto.nome = nome;

            if (idProdottoAttributo > 0)
            {
                WPS_product_attribute attributo = _db.WPS_product_attribute.Where(p => p.id_product_attribute == idProdottoAttributo).FirstOrDefault();
                if (attributo != null)
                {
                    prodotto.prezzo = prodotto.prezzo + attributo.price;
                    if (!string.IsNullOrEmpty(attributo.reference)) prodotto.Riferimento = attributo.reference;
                }
            }
            return prodotto;
        }

        /// <summary>
        /// Key is idProdotto, Value the name (for a product of the shop's catalogue, which keeps its
        /// names in WPS_product_lang only, its first name there); a blank item (Key 0) heads the list.
        /// </summary>
        public List<KeyValuePair> ListaProdottiFull
        {
            get
            {
                var lista = _db.Prodotto.Select(p => new KeyValuePair { Key = p.idProdotto, Value = p.nome }).ToList();
                var nomi = _db.WPS_product_lang.Select(l => new { l.id_product, l.name }).ToList();
                foreach (var p in lista.Where(p => string.IsNullOrEmpty(p.Value)))
                    p.Value = nomi.Where(n => n.id_product == p.Key).Select(n => n.name).FirstOrDefault();
                return ConRigaVuota(lista.OrderBy(p => p.Value).ToList());
            }
        }

        /// <summary>
        /// The linked unit's sigla, else the product's own unit text; "" when neither is set.
        /// </summary>
        public string getUnitadiMisura(long idProdotto)
        {
            return _db.Prodotto.Where(p => p.idProdotto == idProdotto).Select(p => p.Misura1.sigla ?? p.misura).FirstOrDefault() ?? "";
        }
    }
}
