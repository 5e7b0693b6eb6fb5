/*
 * Pulls languages, shops, manufacturers, products, categories, attributes, stock and order
 * messages from a remote web service into the local GSDataModel database, and sends stock
 * movements and read flags back to it. Every call posts form fields to getlista.php under the
 * configured address: the constructor key goes under hjdbc and a list selector under gspidlista,
 * and the JSON reply is deserialized and upserted. Remote ids are stored in WPS_ prefixed columns,
 * and local ids are resolved through lookup lists read from tables that earlier imports filled.
 * Shops, categories, attribute groups and products must therefore be imported before the rows that
 * refer to them, or those references resolve to 0. All methods share one database context, and the
 * counters RecordTotali and cindex build the progress text raised through UpdateStatus.
 */
using GestionaleSempliceDataModels;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Security;
using System.Runtime.Serialization.Json;
using System.Text;


namespace PlugingImportPrestaShop
{
    /// <summary>
    /// Each instance keeps one GSDataModel context for its whole life. Entities that one method
    /// adds or edits stay pending until the next SaveChanges, and another method may be the one
    /// that calls it. For example, the nested Importa_category and ImportaProduttori calls inside
    /// ImportaProduct save the product edits that ImportaProduct has made up to that point.
    /// </summary>
    public class Sincronizza : IDisposable 
    {
        /// <summary>
        /// The single context used by every method; queries through it return tracked entities, so
        /// property changes made on them are written at the next SaveChanges.
        /// </summary>
        GSDataModel _db;
        /// <summary>
        /// Sent unchanged as the hjdbc form field on every request to the service.
        /// </summary>
        string _rundalKey;
        /// <summary>
        /// Base address of the service, joined to "/getlista.php" by plain string concatenation, so
        /// no separator is added or removed.
        /// </summary>
        string _urlwebservice;
        /// <summary>
        /// Raised after each processed row with the text "Aggiornati {cindex} di {RecordTotali}
        /// &lt;table&gt;". Every call site checks for null first, so having no subscribers is
        /// allowed.
        /// </summary>
        public event Action<string> UpdateStatus;
        /// <summary>
        /// Total used as the "of N" figure in progress messages. Only CountOccorrenze fills it from
        /// the service; CountOccorrenze and GetVersione both set it to 0 first.
        /// </summary>
        public long RecordTotali { get; set; }
        /// <summary>
        /// Running count of processed rows. Code in this class only ever increments it, so it keeps
        /// growing across calls and nested imports until a caller sets it back through the public
        /// setter.
        /// </summary>
        public long cindex { get; set; }
        public string maxImportato { get; set; }
        /// <summary>
        /// Page size sent as nrec by the paged imports; the getter always returns 500 and the
        /// setter discards whatever is assigned.
        /// </summary>
        public int RecordPerPagina { get { return 500; } set { } }
        /// <summary>
        /// Only stores the key and address and creates the context; no network or database work
        /// happens until a method is called.
        /// </summary>
        public Sincronizza(string rundalKey, string urlwebservice)
        {
            _rundalKey = rundalKey;
            _urlwebservice = urlwebservice;
        _db = new GSDataModel();
        }
        /// <summary>
        /// Downloads the language list, creates any missing language together with its order
        /// numbering and its email template links, and refreshes the code and description of
        /// languages that already exist. Rows are saved one at a time, so languages handled before
        /// a failure stay in the database.
        /// </summary>
        public void Importa_Lingue()
        {
            try
            {
                // ServerCertificateValidationCallback is a static property of ServicePointManager,
                // so this assignment applies to every HTTPS request in the process and not only to
                // this client. The lambda accepts a server certificate only when SslPolicyErrors
                // is None. The same assignment is repeated at the start of every method that calls
                // the service.
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                // UploadValues posts the collection as a form-encoded body and returns the raw
                // response bytes, which are then decoded as UTF-8 text.
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eBas_Lang).ToString()   }                                               
                };
                // Every request in this class goes to this same script; only the gspidlista value
                // and the other fields select what the service returns.
                string url = _urlwebservice+"/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if(pagetoken == null) return;
                // The reply must be a JSON array of language objects. A reply that is the JSON
                // literal null gives a null list, and the method then returns without touching the
                // database.
                List<Bas_Lang> listastandard = JsonConvert.DeserializeObject<List<Bas_Lang>>(pagetoken);
                if (listastandard == null) return;

                foreach (Bas_Lang item in listastandard)
                {

                    // Languages are matched on Id_lang alone, so the local key equals the remote
                    // language id here, unlike the WPS_ tables where the two ids are kept apart.
                    Bas_Lang tmp = (from c in _db.Bas_Lang
                                    where
                                    c.Id_lang == item.Id_lang
                                    select c).FirstOrDefault();

                    // A new language needs a document numbering and one template link per template
                    // and action before it can be used for web orders.
                    if (tmp == null)
                    {
                        // The numbering name is "/WEB-" followed by the upper-cased iso code. For
                        // example, iso_code "it" gives "/WEB-IT", which AssociaNumerazioneLingua
                        // finds or creates. It is called before Add, so the numbering is already
                        // saved and its IdNumDoc is set when it is assigned.
                        item.IdNumDoc = AssociaNumerazioneLingua("/WEB-" + SupportUtility.Utilities.TryParse(item.iso_code,"").ToUpper());
                        _db.Bas_Lang.Add(item);
                        // Each template gets two link rows for the new language, one for eVendita
                        // and one for eQuotazioneVendita. With 3 templates, 6
                        // Bas_EmailTemplateLang rows are added.
                        var template = (from c in _db.Bas_EmailTemplate select c).ToList();
                        foreach (Bas_EmailTemplate item2 in template)
                        {
                            _db.Bas_EmailTemplateLang.Add(new Bas_EmailTemplateLang { Id_Lang = item.Id_lang, Id_Template = item2.Id_Template,Id_TipoAzione=(byte)Enum.TipoAzione.eVendita });
                            _db.Bas_EmailTemplateLang.Add(new Bas_EmailTemplateLang { Id_Lang = item.Id_lang, Id_Template = item2.Id_Template, Id_TipoAzione = (byte)Enum.TipoAzione.eQuotazioneVendita });
                        }
                    }
                    else
                    {
                        // For a language that already exists, only iso_code and Des_Lang are
                        // refreshed; IdNumDoc and the template links are left as they are.
                        tmp.iso_code = item.iso_code;
                        tmp.Des_Lang = item.Des_Lang;
                    }
                    // Saving inside the loop writes the language and its template links before the
                    // next language is handled, and a later failure does not undo them.
                    _db.SaveChanges();

                }

            }
            catch (WebException)
            {
                // A WebException is replaced by a plain Exception whose message points at the
                // configured address, without the WebException attached as an inner exception.
                // Every other exception is rethrown unchanged.
                throw new Exception("E' possibile che l'indirizzo inserito non sia corretto.");
            }
            catch (Exception)
            {
                throw;
            }


        }
        /// <summary>
        /// Tells the service that the messages of the remote order id have been stored locally,
        /// using the eAggiornaMessaggioOrdine selector. Importa_MessaggiOrdini calls it after each
        /// local save.
        /// </summary>
        private void SegnacomeImportatoMessaggioOrdine(int id)
        {
            try
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "id",  id.ToString()},
                                                                            {"hjdbc",_rundalKey },
                                                                            {"gspidlista", ((int) Enum.IndiceLista.eAggiornaMessaggioOrdine).ToString() } 
                };

                string url = _urlwebservice + "/getlista.php";
                // The response body is ignored, so only a transport or HTTP error raised by
                // UploadValues reaches the caller.
                client.UploadValues(url, postData);
              


            }
            catch (Exception)
            {
                throw;
            }
            
        }
        /// <summary>
        /// Downloads pending order messages and appends each one to the note of the local order
        /// with the same remote id. Each stored message is then flagged back to the service.
        /// </summary>
        public void Importa_MessaggiOrdini()
        {
            try
            {

                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eEstraiMessaggiOrdine).ToString()   }
                };
                string url = _urlwebservice + "/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if (pagetoken == null) return;
                // The reply must be a JSON array of WebOrderMessage objects; a JSON null ends the
                // method without changes.
                List<WebOrderMessage> listastandard = JsonConvert.DeserializeObject<List<WebOrderMessage>>(pagetoken);
                if (listastandard == null) return;

                foreach (WebOrderMessage item in listastandard)
                {

                    // Local orders keep the remote order id in WPS_IdOrdine, and that column is
                    // the only link used here.
                    Ordine ordine = (from c in _db.Ordine
                                     where
                                     c.WPS_IdOrdine == item.WebIdOrder
                                     select c).FirstOrDefault();

                    // A message whose order is not found locally is neither stored nor flagged, so
                    // it is not marked as imported on the service.
                    if (ordine != null)
                    {
                        // Appends "[date:message]" with no separator to whatever note the order
                        // already has. The date falls back to a sentinel value when item.Data
                        // cannot be parsed, and the message falls back to an empty text.
                        ordine.note += String.Format("[{0}:{1}]",SupportUtility.Utilities.TryParse(item.Data,new DateTime(1900,1,1)),SupportUtility.Utilities.TryParse(item.Message,""));
                        // The note is saved before the message is flagged remotely. If the save
                        // throws, the flag is never sent, and the message is not marked as
                        // imported on the service.
                        _db.SaveChanges();
                        SegnacomeImportatoMessaggioOrdine(item.WebIdOrder);
                    }
                }

            }
            catch (WebException)
            {
                throw new Exception("E' possibile che l'indirizzo inserito non sia corretto.");
            }
            catch (Exception)
            {
                throw;
            }


        }
        /// <summary>
        /// Returns the id of the numbering named desNumerazione for document type eOrdineWeb, and
        /// creates an active one first when none exists.
        /// </summary>
        private short AssociaNumerazioneLingua(string desNumerazione)
        {
            try
            {
                // A match needs both the name and the eOrdineWeb type, so a numbering with the
                // same name under another document type is not reused.
                var item = (from p in _db.Bas_NumerazioneDocumenti where p.NameNumDoc == desNumerazione && p.IdTipoDoc == (int)Enum.TipoDocumento.eOrdineWeb select p).FirstOrDefault();
                if (item == null)
                {
                    item = new Bas_NumerazioneDocumenti() { NameNumDoc = desNumerazione, IdTipoDoc = (byte)Enum.TipoDocumento.eOrdineWeb, FlgAttivo = 1 };
                    _db.Bas_NumerazioneDocumenti.Add(item);
                    // The save is needed so the database-generated IdNumDoc is filled in before it
                    // is returned. It also writes any other change pending on the shared context.
                    _db.SaveChanges();

                }
                // The value is returned as a short, and the caller assigns it to
                // Bas_Lang.IdNumDoc.
                return item.IdNumDoc;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Downloads manufacturers, inserting new ones and overwriting existing ones by reflection.
        /// WPS_id_manufacturer is sent as id; ImportaProduct passes a single remote id here to pull
        /// one manufacturer it could not resolve. StartRecord and RecordPerPagina are sent as start
        /// and nrec.
        /// </summary>
        public void ImportaProduttori(string WPS_id_manufacturer = "",int StartRecord=0)
        {
            try
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },
                                                                            { "id",  WPS_id_manufacturer},
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eWPS_manufacturer).ToString()   },
                                                                            { "start",  StartRecord.ToString()},
                                                                            { "nrec",  RecordPerPagina.ToString()}
                };
                string url = _urlwebservice + "/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if (pagetoken == null) return;
                // The reply must be a JSON array of Produttore objects; a JSON null ends the
                // method before any lookup.
                List<Produttore> manufacturerlist = JsonConvert.DeserializeObject<List<Produttore>>(pagetoken);
                if (manufacturerlist == null) return;

                foreach (Produttore item in manufacturerlist)
                {


                    // Manufacturers are matched on the remote id stored in WPS_id_manufacturer.
                    // The local key idProduttore is generated by the database and never comes from
                    // the service.
                    Produttore tmp = (from c in _db.Produttore
                                      where
                                      c.WPS_id_manufacturer == item.WPS_id_manufacturer
                                      select c).FirstOrDefault();
                    if (tmp == null)
                    {
                        // The downloaded object itself is added, with its idProduttore left as
                        // deserialized; it is written by the single SaveChanges after the loop.
                        _db.Produttore.Add(item);
                    }
                    else
                    {
                        // Every public property of the tracked row is copied from the downloaded
                        // one, except the local key and the remote id. Both objects are
                        // Produttore, so GetProperty always finds the same name on the source.
                        foreach (var f in tmp.GetType().GetProperties())
                        {
                            if (!f.Name.Equals("idProduttore") && !f.Name.Equals("WPS_id_manufacturer"))
                            {
                                f.SetValue(tmp, item.GetType().GetProperty(f.Name).GetValue(item, null), null);
                            }
                        }

                    }

                }
                // One save after the loop writes all new and changed manufacturers of this page
                // together.
                _db.SaveChanges();

            }
            catch (Exception)
            {
                throw;
            }


        }
        /// <summary>
        /// Returns the id of the first Iva row with the given rate, creating a row named "Iva
        /// Ordinaria" with that rate when none exists.
        /// </summary>
        private int EstraiIDIva(decimal tasso, string nome)
        {
            try
            {
                var item = (from p in _db.Iva where p.tasso == tasso select p).FirstOrDefault();
                if (item == null)
                {
                    item = new Iva() { tasso = tasso, nome = "Iva Ordinaria" };
                    _db.Iva.Add(item);
                    // Saving here gives the new row its generated idIva before it is returned; any
                    // other pending change on the shared context is saved with it.
                    _db.SaveChanges();

                }
                return item.idIva;
            }
            catch (Exception)
            {
                throw;
            }
        }
        /// <summary>
        /// Downloads products, resolves their remote manufacturer and category to local ids
        /// (importing either one on demand when it is missing), and inserts or updates the local
        /// Prodotto rows. All products get the VAT id for rate 22 for both sale and purchase.
        /// </summary>
        public void ImportaProduct(string ProductId = "", int StartRecord = 0)
        {
            try
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },                                                                           
                                                                            { "id",  ProductId},
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eWPS_product).ToString()   },
                                                                            { "start",  StartRecord.ToString()},
                                                                            { "nrec",  RecordPerPagina.ToString()}
                };
                string url = _urlwebservice + "/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if (pagetoken == null) return;
                // The reply must be a JSON array of Prodotto objects. In these objects
                // idProduttore and idCategoria carry the remote ids, which the loop then
                // translates.
                List<Prodotto> listproduct = JsonConvert.DeserializeObject<List<Prodotto>>(pagetoken);
                if (listproduct == null) return;


                // Lookup lists from remote to local ids are read once per page. They are reloaded
                // only when an on-demand import adds a manufacturer or category.
                var listawpscategory = (from p in _db.WPS_category select new { WPS_id_category = p.WPS_id_category, id_category = p.id_category }).ToList();
                var listawpsmanufacturer = (from p in _db.Produttore select new { WPS_id_manufacturer = p.WPS_id_manufacturer, idProduttore = p.idProduttore }).ToList();
                // Rate 22 is looked up, or created, once per call, and its id is used for every
                // product of the page.
                int idIva = EstraiIDIva(22, "Iva Ordinaria");


                List<Prodotto> lstInsert = new List<Prodotto>();
                foreach (Prodotto item in listproduct)
                {
                    // Products are matched on WPS_id_product with one database query per
                    // downloaded row.
                    var dbprodotto = (from p in _db.Prodotto where p.WPS_id_product == item.WPS_id_product select p).FirstOrDefault();

                    // The remote manufacturer id is parsed with 0 as the fallback, and 0 or less
                    // means the product has no manufacturer.
                    int idprod = SupportUtility.Utilities.TryParse(item.idProduttore, 0);
                    int idprodext = 0;
                    if (idprod > 0)
                    {
                        // FirstOrDefault on an int projection gives 0 when the remote id is
                        // absent, and 0 triggers the on-demand import below.
                        idprodext = listawpsmanufacturer.Where(p => p.WPS_id_manufacturer == idprod).Select(p => p.idProduttore).FirstOrDefault();
                        if (idprodext == 0)
                        {
                            // Pulls just this manufacturer from the service and saves it, then
                            // reloads the list so the new local id can be found. Its SaveChanges
                            // also writes the product edits tracked so far in this loop, while
                            // products waiting in lstInsert are not attached yet.
                            ImportaProduttori(idprod.ToString());
                            listawpsmanufacturer = (from p in _db.Produttore select new { WPS_id_manufacturer = p.WPS_id_manufacturer, idProduttore = p.idProduttore }).ToList();
                            idprodext = listawpsmanufacturer.Where(p => p.WPS_id_manufacturer == idprod).Select(p => p.idProduttore).FirstOrDefault();
                        }
                    }

                    int idcate = SupportUtility.Utilities.TryParse(item.idCategoria, 0);
                    int idcateext = 0;
                    if (idcate > 0)
                    {
                        idcateext = listawpscategory.Where(p => p.WPS_id_category == idcate).Select(p => p.id_category).FirstOrDefault();
                        if (idcateext == 0)
                        {
                            // Same on-demand pattern for categories. Importa_category also
                            // increments cindex and raises its own "category" progress text, so
                            // the counter includes these nested rows.
                            Importa_category(idcate.ToString());
                            listawpscategory = (from p in _db.WPS_category select new { WPS_id_category = p.WPS_id_category, id_category = p.id_category }).ToList();
                            idcateext = listawpscategory.Where(p => p.WPS_id_category == idcate).Select(p => p.id_category).FirstOrDefault();
                        }
                    }


                    // A new product copies the listed fields one by one. Any other property of the
                    // downloaded object is not carried into the new entity.
                    if (dbprodotto == null)
                    {
                        dbprodotto = new Prodotto();                       
                        dbprodotto.attivo = item.attivo;
                        dbprodotto.ean = item.ean;
                        dbprodotto.prezzo = item.prezzo;
                        dbprodotto.peso = item.peso;
                        dbprodotto.h = item.h;
                        dbprodotto.w = item.w;
                        dbprodotto.ScortaMinima = item.ScortaMinima;
                        dbprodotto.tipologia = item.tipologia;
                        dbprodotto.WPS_id_product = item.WPS_id_product;
                        dbprodotto.CostoAcquisto = item.CostoAcquisto;
                        dbprodotto.riferimento = item.riferimento;
                        // A manufacturer that is still unresolved, or was never given, is stored
                        // as null rather than 0. For example, remote id 15 that the service does
                        // not return after the on-demand import ends up null.
                        if (idprodext == 0)
                        {
                            dbprodotto.idProduttore = null;
                        }
                        else
                        {
                            dbprodotto.idProduttore = idprodext;
                        }
                        if (idcateext == 0)
                        {
                            dbprodotto.idCategoria = null;
                        }
                        else
                        {
                            dbprodotto.idCategoria = idcateext;
                        }
                        // The same VAT id is written as sale and purchase VAT for new products.
                        dbprodotto.idIva = idIva;
                        dbprodotto.IdIvaAcquisto = idIva;
                        // New products are collected and attached together after the loop.
                        lstInsert.Add(dbprodotto);
                    }
                    else
                    {
                        // Existing products get the same field set plus the VAT ids, so any VAT
                        // changed locally is overwritten by the rate-22 id on every import.
                        dbprodotto.idIva = idIva;
                        dbprodotto.IdIvaAcquisto = idIva;
                        dbprodotto.attivo = item.attivo;
                        dbprodotto.ean = item.ean;
                        dbprodotto.prezzo = item.prezzo;
                        dbprodotto.peso = item.peso;
                        dbprodotto.h = item.h;
                        dbprodotto.w = item.w;
                        dbprodotto.ScortaMinima = item.ScortaMinima;
                        dbprodotto.tipologia = item.tipologia;
                        dbprodotto.WPS_id_product = item.WPS_id_product;
                        dbprodotto.CostoAcquisto = item.CostoAcquisto;
                        dbprodotto.riferimento = item.riferimento;
                        if (idprodext == 0)
                        {
                            dbprodotto.idProduttore = null;
                        }
                        else
                        {
                            dbprodotto.idProduttore = idprodext;
                        }
                        if (idcateext == 0)
                        {
                            dbprodotto.idCategoria = null;
                        }
                        else
                        {
                            dbprodotto.idCategoria = idcateext;
                        }
                    }


                    // Progress is counted for every downloaded product, inserted or updated.
                    cindex++;
                    if (UpdateStatus != null)
                    {
                        UpdateStatus(string.Format("Aggiornati {0} di {1} product", cindex, RecordTotali));
                    }
                   
                }

                // AddRange attaches the new products, and the following SaveChanges writes them
                // together with all tracked edits to existing ones.
                if (lstInsert.Count > 0)
                {
                    _db.Prodotto.AddRange(lstInsert);
                }


                _db.SaveChanges();

            }
            catch (Exception)
            {
                throw;
            }


        }
        /// <summary>
        /// Downloads product translations for one remote product id and writes them with hand-built
        /// SQL instead of the change tracker. An INSERT is built for a new product, language and
        /// shop triple, and an UPDATE for an existing one. All statements are run as one batch at
        /// the end.
        /// </summary>
        public void ImportaProduct_lang(int StartRecord, string WPS_IdProduct)
        {
            try
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },                                                                           
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eWPS_product_lang).ToString()   },
                                                                            { "id",  WPS_IdProduct.ToString()},
                                                                            { "start",  StartRecord.ToString()},
                                                                            { "nrec",  RecordPerPagina.ToString()}
                };
                string url = _urlwebservice + "/getlista.php";
                // The raw response bytes are kept so that DataContractJsonSerializer can read them
                // from a stream instead of a decoded string.
                byte[] resultData = client.UploadValues(url, postData);


                List<WPS_product_lang> listproduct_lang = new List<WPS_product_lang>();
                var ser = new DataContractJsonSerializer(typeof(List<WPS_product_lang>));
                using (var ms = new MemoryStream(resultData))
                {

                    // ReadObject throws on a body that is not a JSON array of these objects; the
                    // exception goes to the general catch and is rethrown.
                    listproduct_lang = (List<WPS_product_lang>)ser.ReadObject(ms);


                }
                if (listproduct_lang == null) return;


                // Lookup lists for remote to local product and shop ids, read once for the whole
                // page.
                var listawpsproduct = (from p in _db.Prodotto select new { WPS_id_product = p.WPS_id_product, idProdotto = p.idProdotto }).ToList();
                var listawpsshop = (from p in _db.WPS_shop select new { WPS_id_shop = p.WPS_id_shop, id_shop = p.id_shop }).ToList();
                StringBuilder sbr = new StringBuilder();
                StringBuilder sbrvalues = new StringBuilder();
                // sepa is the column separator, empty before the first column and "," after it;
                // strQuery accumulates every statement of the page.
                string sepa = "";
                string strQuery = "";
                
                foreach (WPS_product_lang item in listproduct_lang)
                {
                    // An existing translation is found by the three remote ids: product, language
                    // and shop.
                    var dbprodotto_lang = (from c in _db.WPS_product_lang where c.WPS_id_product == item.WPS_id_product && c.WPS_id_lang == item.WPS_id_lang && c.WPS_id_shop==item.WPS_id_shop select c).FirstOrDefault();
                    // Both builders and the separator are reset for each row, so every statement
                    // starts clean.
                    sbrvalues.Clear();
                    sbr.Clear();
                    sepa = ""; 


                    if (dbprodotto_lang == null)
                    {
                        // A translation whose product is not in the local table is skipped with
                        // continue, before the progress counter is touched, so skipped rows are
                        // not counted.
                        item.id_product = listawpsproduct.Where(p=>p.WPS_id_product==item.WPS_id_product).Select(p=>p.idProdotto).FirstOrDefault();
                        if (item.id_product == 0) continue;
                        // The shop is mapped but not required; an unknown remote shop leaves
                        // id_shop at 0 in the inserted row.
                        item.id_shop = listawpsshop.Where(p => p.WPS_id_shop == item.WPS_id_shop).Select(p => p.id_shop).FirstOrDefault();
                        sbr.Append("INSERT INTO WPS_product_lang ( ");
                        // Column names and values follow the reflection order of the public
                        // properties of WPS_product_lang, so both lists stay aligned through the
                        // shared separator.
                        foreach (var f in item.GetType().GetProperties())
                        {
                            try
                            {

                                sbr.Append(sepa+f.Name);
                                var valore = item.GetType().GetProperty(f.Name).GetValue(item, null);
                                // Every non-null value is written as a quoted string literal with
                                // embedded quotes doubled, and null is written as NULL. For
                                // example, the text l'uovo becomes 'l''uovo', and the number 3
                                // becomes '3'.
                                sbrvalues.Append(sepa + (valore == null ? "NULL" : "'" + valore.ToString().Replace("'","''") + "'"));
                                sepa = ",";


                            }
                            catch (Exception)
                            {
                                throw;
                            }

                        }
                        sbr.Append(" ) VALUES (");
                        sbr.Append(sbrvalues+ ");");
                        // The finished INSERT, with its trailing semicolon, is appended to the
                        // batch text.
                        strQuery = strQuery + sbr.ToString();

                    }
                    else
                    {
                        
                        // For an existing row the statement sets every column except the three
                        // local keys, taking the values from the downloaded object.
                        sbr.Append("UPDATE WPS_product_lang SET ");
                        foreach (var f in dbprodotto_lang.GetType().GetProperties())
                        {
                            try
                            {
                                // The local keys are left out of SET because they identify the row
                                // in the WHERE clause built below.
                                if (f.Name.Equals("id_product")) continue;
                                if (f.Name.Equals("id_shop")) continue;
                                if (f.Name.Equals("id_lang")) continue;
                                sbr.Append(sepa+f.Name);
                                sbr.Append("=");
                                // Each value is read from item, the downloaded row, not from the
                                // stored one, and is quoted the same way as in the INSERT.
                                var valore = item.GetType().GetProperty(f.Name).GetValue(item, null);
                                sbr.Append(valore == null ? "NULL" : "'" + valore.ToString().Replace("'", "''") + "'");
                                sepa = ",";


                            }
                            catch (Exception)
                            {
                                throw;
                            }

                        }
                        // The WHERE clause uses the local keys of the stored row, so the remote
                        // ids in the SET part can change without losing the target row.
                        sbr.Append(" WHERE id_product = ");
                        sbr.Append(dbprodotto_lang.id_product);
                        sbr.Append(" AND  id_shop = ");
                        sbr.Append(dbprodotto_lang.id_shop);
                        sbr.Append(" AND id_lang = ");
                        sbr.Append(dbprodotto_lang.id_lang);
                        sbr.Append(";");
                        strQuery = strQuery + sbr.ToString();
                    }
                    cindex++;
                    if (UpdateStatus != null)
                    {
                        UpdateStatus(string.Format("Aggiornati {0} di {1} product_lang", cindex, RecordTotali));
                    }
                }

                // The whole page runs as one ExecuteSqlCommand call. An error in any statement
                // surfaces there, after every row has been read.
                if (strQuery.Length > 0)
                {
                    _db.Database.ExecuteSqlCommand(strQuery);
                }


              


                // The translations were written by the SQL batch; this call only saves whatever
                // else is pending on the shared context.
                _db.SaveChanges();

            }
            catch(System.Data.Entity.Validation.DbEntityValidationException eee)
            {
                string emsg = "";
                // Joins the property name and message of every entity validation error into one
                // string.
                foreach(var d in eee.EntityValidationErrors)
                {
                    foreach(var e in d.ValidationErrors)
                    {
                        emsg += e.PropertyName + "--" + e.ErrorMessage;
                    }
                }
            }
            catch (Exception)
            {
                throw;
            }




        }
        /// <summary>
        /// Downloads product attributes (combinations of a product), maps each to its local
        /// product, and copies the other fields by reflection. The available date gets special
        /// handling: a missing or unparseable date is stored as null.
        /// </summary>
        public void ImportaProduct_attribute(string AttributeId = "", int StartRecord = 0)
        {
            try
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },
                                                                            { "id",  AttributeId},
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eWPS_product_attribute).ToString()   },
                                                                            { "start",  StartRecord.ToString()},
                                                                            { "nrec",  RecordPerPagina.ToString()}
                };
                string url = _urlwebservice + "/getlista.php";
                byte[] resultData = client.UploadValues(url, postData);


                List<WEBProductAttribute> listproduct = new List<WEBProductAttribute>();
                var ser = new DataContractJsonSerializer(typeof(List<WEBProductAttribute>));
                using (var ms = new MemoryStream(resultData))
                {

                    // The list is read from the raw bytes with DataContractJsonSerializer; a body
                    // that is not a JSON array makes ReadObject throw.
                    listproduct = (List<WEBProductAttribute>)ser.ReadObject(ms);


                }
                if (listproduct == null) return;


                // Lookup list from remote to local product ids, read once for the page.
                var listawpsprodotto = (from p in _db.Prodotto select new { WPS_id_product = p.WPS_id_product, idProdotto = p.idProdotto }).ToList();
                 

                List<WPS_product_attribute> lstInsert = new List<WPS_product_attribute>();
                foreach (WEBProductAttribute item in listproduct)
                {
                    // Existing attributes are matched on WPS_id_product_attribute, one query per
                    // row.
                    var dbprodotto = (from p in _db.WPS_product_attribute where p.WPS_id_product_attribute == item.WPS_id_product_attribute select p).FirstOrDefault();

             


                    if (dbprodotto == null)
                    {
                        dbprodotto = new WPS_product_attribute();


                        // The local product id is 0 when the remote product is not stored locally;
                        // the attribute is still inserted with that 0.
                        dbprodotto.id_product = listawpsprodotto.Where(p => p.WPS_id_product == item.WPS_id_product).Select(p => p.idProdotto).FirstOrDefault();
                         
                        // Every property of the target type except id_product and the generated
                        // key id_product_attribute is taken from the downloaded object by name.
                        // WEBProductAttribute must therefore expose a property for each of them,
                        // or GetProperty returns null and the copy throws.
                        foreach (var f in dbprodotto.GetType().GetProperties())
                        {
                            if (!f.Name.Equals("id_product") && !f.Name.Equals("id_product_attribute"))
                            {
                                if (f.Name.Equals("available_date"))
                                {
                                    // available_date arrives in a form that needs parsing. The
                                    // sentinel fallback date marks an unparseable or empty value,
                                    // and that value is then stored as null instead of the
                                    // sentinel.
                                    DateTime availabledate = SupportUtility.Utilities.TryParse(item.available_date, new DateTime(1900, 1, 1));


                                    if (availabledate.Equals(new DateTime(1900, 1, 1)))
                                    {
                                        dbprodotto.available_date = null;
                                    }
                                    else
                                    {
                                        dbprodotto.available_date = availabledate;
                                    }
                                }
                                else
                                {
                                    try
                                    {
                                        f.SetValue(dbprodotto, item.GetType().GetProperty(f.Name).GetValue(item, null), null);
                                    }
                                    catch (Exception)
                                    {
                                        throw;
                                    }
                                }



                       

                            }
                        }
                        // New attributes are gathered and attached in one AddRange after the loop.
                        lstInsert.Add(dbprodotto);

                    }
                    else
                    {
                        // Existing rows are re-pointed to the current local product on every
                        // import before their other fields are overwritten.
                        dbprodotto.id_product = listawpsprodotto.Where(p => p.WPS_id_product == item.WPS_id_product).Select(p => p.idProdotto).FirstOrDefault();
                        foreach (var f in dbprodotto.GetType().GetProperties())
                        {

                            if (!f.Name.Equals("id_product") && !f.Name.Equals("id_product_attribute"))
                            {
                                if (f.Name.Equals("available_date"))
                                {
                                    // Same date rule as for inserts: the parse fallback becomes
                                    // null, and any other parsed date is stored as is.
                                    DateTime availabledate = SupportUtility.Utilities.TryParse(item.available_date, new DateTime(1900, 1, 1));

                                    if (availabledate.Equals(new DateTime(1900, 1, 1)))
                                    {
                                        dbprodotto.available_date = null;
                                    }
                                    else
                                    {
                                        dbprodotto.available_date = availabledate;
                                    }
                                }
                                else
                                {
                                    try
                                    {
                                        f.SetValue(dbprodotto, item.GetType().GetProperty(f.Name).GetValue(item, null), null);
                                    }
                                    catch (Exception)
                                    {
                                        throw;
                                    }
                                }

                            }
                        }
                    }
                    cindex++;
                    if (UpdateStatus != null)
                    {
                        UpdateStatus(string.Format("Aggiornati {0} di {1} product_attribute", cindex, RecordTotali));
                    }
                }
                // One AddRange and one SaveChanges write the new attributes and the edits to
                // existing ones together.
                if (lstInsert.Count > 0)
                {
                    _db.WPS_product_attribute.AddRange(lstInsert);
                }




                _db.SaveChanges();

            }
            catch (Exception)
            {
                throw;
            }




        }
        /// <summary>
        /// Downloads the links between product attributes and attribute values and inserts the
        /// links that are not stored yet, using parameterized SQL. Links that are already stored
        /// are not changed.
        /// </summary>
        public void ImportaProduct_attribute_combination(int StartRecord)
        {
            try
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
               new RemoteCertificateValidationCallback(
                   (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                   System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
               );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },                                                                           
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eWPS_product_attribute_combination).ToString()   },
                                                                            { "start",  StartRecord.ToString()},
                                                                            { "nrec",  RecordPerPagina.ToString()}
                };
                string url = _urlwebservice + "/getlista.php";
                byte[] resultData = client.UploadValues(url, postData);


                List<WPS_product_attribute_combination> listproduct = new List<WPS_product_attribute_combination>();
                var ser = new DataContractJsonSerializer(typeof(List<WPS_product_attribute_combination>));
                using (var ms = new MemoryStream(resultData))
                {

                    // Deserialized from the raw bytes; a body that is not a JSON array makes
                    // ReadObject throw.
                    listproduct = (List<WPS_product_attribute_combination>)ser.ReadObject(ms);


                }
                if (listproduct == null) return;


                // Both lookup lists read once: remote to local product attribute ids, and remote
                // to local attribute value ids.
                var listaWPSproduct_attribute = (from p in _db.WPS_product_attribute select new { WPS_id_product_attribute = p.WPS_id_product_attribute, id_product_attribute = p.id_product_attribute }).ToList();
                var listaWPS_attribute = (from p in _db.WPS_attribute select new { WPS_id_attribute = p.WPS_id_attribute, id_attribute = p.id_attribute }).ToList();
                StringBuilder sbr = new StringBuilder();
                StringBuilder sbrvalues = new StringBuilder();
                string sepa = "";
                // Each pending command pairs its SQL text with its parameter values, and all of
                // them run only after the loop.
                List<KeyValuePair<string, object[]>> comandi = new List<KeyValuePair<string, object[]>>();

                foreach (WPS_product_attribute_combination item in listproduct)
                {
                    // A link is identified by the pair of remote ids, product attribute and
                    // attribute.
                    var dbprodotto = (from c in _db.WPS_product_attribute_combination where c.WPS_id_product_attribute == item.WPS_id_product_attribute && c.WPS_id_attribute == item.WPS_id_attribute select c).FirstOrDefault();
                    sbrvalues.Clear();
                    sbr.Clear();
                    sepa = "";

                    // Only missing links are written; a link that already exists produces no
                    // command but is still counted in the progress.
                    if (dbprodotto == null)
                    {
                        // Both local ids fall back to 0 when the remote id is not found, and the
                        // row is inserted with 0 in that column.
                        item.id_product_attribute = listaWPSproduct_attribute.Where(p => p.WPS_id_product_attribute == item.WPS_id_product_attribute).Select(p => p.id_product_attribute).FirstOrDefault();
                        item.id_attribute = listaWPS_attribute.Where(p => p.WPS_id_attribute == item.WPS_id_attribute).Select(p => p.id_attribute).FirstOrDefault();
                        sbr.Append("INSERT INTO WPS_product_attribute_combination ( ");
                        List<object> valori = new List<object>();
                        foreach (var f in item.GetType().GetProperties())
                        {
                            try
                            {

                                sbr.Append(sepa + f.Name);
                                // Placeholders are numbered from the current size of the value
                                // list. Three properties give "@p0,@p1,@p2", and the values are
                                // added in the same order.
                                sbrvalues.Append(sepa + "@p" + valori.Count);
                                // Each value is passed as its ToString text, so a property holding
                                // null makes this line throw, and the exception is rethrown.
                                valori.Add(item.GetType().GetProperty(f.Name).GetValue(item, null).ToString());
                                sepa = ",";


                            }
                            catch (Exception)
                            {
                                throw;
                            }

                        }
                        sbr.Append(" ) VALUES (");
                        sbr.Append(sbrvalues + ");");
                        comandi.Add(new KeyValuePair<string, object[]>(sbr.ToString(), valori.ToArray()));

                    }
                    cindex++;
                    if (UpdateStatus != null)
                    {
                        UpdateStatus(string.Format("Aggiornati {0} di {1} product_attribute_combination", cindex, RecordTotali));
                    }

                }
                foreach (var comando in comandi)
                {
                    // Each insert runs as its own command with its own parameter array, in the
                    // order the rows were downloaded.
                    _db.Database.ExecuteSqlCommand(comando.Key, comando.Value);
                }

            }
            catch (Exception)
            {
                throw;
            }




        }

        /// <summary>
        /// Downloads categories, moves the remote id into WPS_id_category, maps the default shop
        /// and the parent to local ids, and inserts new rows or refreshes existing ones.
        /// WPS_id_category is sent as id, so a single category can be requested, as ImportaProduct
        /// does.
        /// </summary>
        public void Importa_category(string WPS_id_category = "",int StartRecord=0)
        {
            try
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eWPS_category).ToString()   },
                                                                            { "id",  WPS_id_category},
                                                                            { "start",  StartRecord.ToString()},
                                                                            { "nrec",  RecordPerPagina.ToString()}
                                                                        };

                string url = _urlwebservice + "/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if (pagetoken == null) return;
                // The reply must be a JSON array of WPS_category objects, whose id_category holds
                // the remote id.
                List<WPS_category> categorylist = JsonConvert.DeserializeObject<List<WPS_category>>(pagetoken);
                if (categorylist == null) return;

                // Lookup list from remote to local shop ids, read once for the page.
                var listshop = (from p in _db.WPS_shop select new { WPS_id_shop = p.WPS_id_shop, id_shop = p.id_shop }).ToList();

                List<WPS_category> lstInsert = new List<WPS_category>();

                foreach (WPS_category item in categorylist)
                {
                    // The remote id is kept in WPS_id_category, and id_category is cleared so the
                    // database generates the local key on insert.
                    item.WPS_id_category = item.id_category;
                    item.id_category = 0;
                    // DbSet.SqlQuery returns tracked entities, so property changes made on the
                    // matched row below are written by the final SaveChanges.
                    WPS_category tmp = _db.WPS_category.SqlQuery("SELECT * FROM WPS_category WHERE WPS_id_category=@p0 ", item.WPS_id_category).FirstOrDefault();
                    // id_shop_default changes from the remote shop id to the local one, or to 0
                    // when that shop is not stored locally.
                    item.id_shop_default = listshop.Where(p => p.WPS_id_shop == item.id_shop_default).Select(p => p.id_shop).FirstOrDefault();
                    // The parent is looked up in the database for each row, so a parent is found
                    // only if it was saved before this query runs. A remote parent id that is not
                    // found gives 0.
                    item.id_parent = _db.WPS_category.Where(p => p.WPS_id_category == item.id_parent).Select(p => p.id_category).FirstOrDefault();
                    if (tmp == null)
                    {
                        lstInsert.Add(item);
                    }
                    else
                    {
                        WPS_category categorydb = tmp;
                        foreach (var f in categorydb.GetType().GetProperties())
                        {
                            // An existing category keeps its own keys, default shop and parent;
                            // all its other properties are taken from the downloaded row.
                            if (!f.Name.Equals("id_category") && !f.Name.Equals("WPS_id_category") && !f.Name.Equals("id_shop_default") && !f.Name.Equals("id_parent") ) 
                            {
                                f.SetValue(categorydb, item.GetType().GetProperty(f.Name).GetValue(item, null), null);
                            }
                        }
                    }
                    cindex++;
                    if (UpdateStatus != null)
                    {
                        UpdateStatus(string.Format("Aggiornati {0} di {1} category", cindex, RecordTotali));
                    }
                }
                if (lstInsert.Count > 0)
                {
                    // New categories are attached together and written by the single SaveChanges
                    // that follows.
                    _db.WPS_category.AddRange(lstInsert);
                }

                _db.SaveChanges();

            }
            catch (Exception)
            {
                throw;
            }


        }
        /// <summary>
        /// Downloads the category to customer-group links and inserts only those whose category is
        /// stored locally and whose pair of remote ids is not yet present.
        /// </summary>
        public void Importa_category_group(int StartRecord)
        {
            try
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eWPS_category_group).ToString()   },
                                                                            { "start",  StartRecord.ToString()},
                                                                            { "nrec",  RecordPerPagina.ToString()}
                                                                        };

                string url = _urlwebservice + "/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if (pagetoken == null) return;
                List<WPS_category_group> categorylist = JsonConvert.DeserializeObject<List<WPS_category_group>>(pagetoken);
                if (categorylist == null) return;

                // Lookup list from remote to local category ids, read once for the page.
                var listscategory = (from p in _db.WPS_category select new { WPS_id_category = p.WPS_id_category, id_category = p.id_category }).ToList();

                List<WPS_category_group> lstInsert = new List<WPS_category_group>();
                foreach (WPS_category_group item in categorylist)
                {
                    // The counter is incremented before the category check, so rows skipped below
                    // are also counted, even though they raise no progress message.
                    cindex++;
                    // The remote category id moves to WPS_id_category, and id_category becomes the
                    // local id, or 0 when the category is unknown.
                    item.WPS_id_category = item.id_category;
                    item.id_category = listscategory.Where(p => p.WPS_id_category == item.WPS_id_category).Select(p => p.id_category).FirstOrDefault();
                    if (item.id_category != 0)
                    {
                        // The group id is copied into WPS_id_group but not translated, so id_group
                        // keeps the remote value.
                        item.WPS_id_group = item.id_group;
                        // Database.SqlQuery returns untracked objects, so this is only an
                        // existence check; a link that already exists is left unchanged.
                        WPS_category_group tmp = _db.Database.SqlQuery<WPS_category_group>("SELECT * FROM WPS_category_group WHERE WPS_id_category=@p0 AND WPS_id_group= @p1", item.WPS_id_category, item.WPS_id_group).FirstOrDefault();
                        if (tmp == null) lstInsert.Add(item);
                        if (UpdateStatus != null)
                        {
                            UpdateStatus(string.Format("Aggiornati {0} di {1} category_group", cindex, RecordTotali));
                        }
                    }
                }

                if (lstInsert.Count > 0)
                {
                    _db.WPS_category_group.AddRange(lstInsert);
                }

                _db.SaveChanges();

            }
            catch (Exception)
            {
                throw;
            }


        }
        /// <summary>
        /// Downloads category to shop links and stores those whose category and shop are both known
        /// locally: new links are inserted, and existing links only get their position refreshed.
        /// </summary>
        public void Importa_category_shop(int StartRecord)
        {
            try
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eWPS_category_shop).ToString()   },
                                                                            { "start",  StartRecord.ToString()},
                                                                            { "nrec",  RecordPerPagina.ToString()}
                                                                        };

                string url = _urlwebservice + "/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if (pagetoken == null) return;
                List<WPS_category_shop> categorylist = JsonConvert.DeserializeObject<List<WPS_category_shop>>(pagetoken);
                if (categorylist == null) return;

                var listscategory = (from p in _db.WPS_category select new { WPS_id_category = p.WPS_id_category, id_category = p.id_category }).ToList();
                var listsshop = (from p in _db.WPS_shop select new { WPS_id_shop = p.WPS_id_shop, id_shop = p.id_shop }).ToList();
                List<WPS_category_shop> lstInsert = new List<WPS_category_shop>();
                foreach (WPS_category_shop item in categorylist)
                {
                    // The remote category and shop ids move to the WPS_ columns, and the original
                    // columns get the local ids.
                    item.WPS_id_category = item.id_category;
                    item.id_category = listscategory.Where(p => p.WPS_id_category == item.WPS_id_category).Select(p => p.id_category).FirstOrDefault();
                    // A row is dropped when its category is not stored locally; it is also dropped
                    // later when its shop is not stored locally. Dropped rows are not counted.
                    if (item.id_category != 0)
                    {
                        item.WPS_id_shop = item.id_shop;
                        item.id_shop = listsshop.Where(p => p.WPS_id_shop == item.WPS_id_shop).Select(p => p.id_shop).FirstOrDefault();
                        if (item.id_shop != 0)
                        {
                            WPS_category_shop tmp = (from c in _db.WPS_category_shop where c.WPS_id_category == item.WPS_id_category && c.WPS_id_shop == item.WPS_id_shop select c).FirstOrDefault();
                            if (tmp == null)
                            {
                                lstInsert.Add(item);
                            }
                            else
                            {
                                // For an existing link only position is refreshed.
                                tmp.position = item.position;
                            }
                            cindex++;
                            if (UpdateStatus != null)
                            {
                                UpdateStatus(string.Format("Aggiornati {0} di {1} category_shop", cindex, RecordTotali));
                            }
                        }
                    }
                }

                if (lstInsert.Count > 0)
                {
                    _db.WPS_category_shop.AddRange(lstInsert);
                }
                _db.SaveChanges();

            }
            catch (Exception)
            {
                throw;
            }


        }
        /// <summary>
        /// Downloads category to product links and stores those whose category and product are both
        /// known locally: new links are inserted, and existing links only get their position
        /// updated.
        /// </summary>
        public void Importa_category_product(int StartRecord)
        {
            try
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eWPS_category_product).ToString()   },
                                                                            { "start",  StartRecord.ToString()},
                                                                            { "nrec",  RecordPerPagina.ToString()}
                                                                        };

                string url = _urlwebservice + "/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if (pagetoken == null) return;
                List<WPS_category_product> categorylist = JsonConvert.DeserializeObject<List<WPS_category_product>>(pagetoken);
                if (categorylist == null) return;

                var listscategory = (from p in _db.WPS_category select new { WPS_id_category = p.WPS_id_category, id_category = p.id_category }).ToList();
                var listsproduct = (from p in _db.Prodotto select new { WPS_id_product = p.WPS_id_product, idProdotto = p.idProdotto }).ToList();
                List<WPS_category_product> lstInsert = new List<WPS_category_product>();
                foreach (WPS_category_product item in categorylist)
                {
                    // Counted before any check, so links skipped for an unknown category or
                    // product still raise cindex.
                    cindex++;
                    item.WPS_id_category = item.id_category;
                    item.id_category = listscategory.Where(p => p.WPS_id_category == item.WPS_id_category).Select(p => p.id_category).FirstOrDefault();
                    if (item.id_category != 0)
                    {
                        // The remote product id moves to WPS_id_product, and id_product becomes
                        // the local product id, or 0 when the product is not stored locally.
                        item.WPS_id_product = item.id_product;
                        item.id_product = listsproduct.Where(p => p.WPS_id_product == item.WPS_id_product).Select(p => p.idProdotto).FirstOrDefault();
                        if (item.id_product != 0)
                        {
                            WPS_category_product tmp = (from c in _db.WPS_category_product where c.WPS_id_category == item.WPS_id_category && c.WPS_id_product == item.WPS_id_product select c).FirstOrDefault();
                            if (tmp == null)
                            {
                                lstInsert.Add(item);
                            }
                            else
                            {
                                // An existing link only has its position refreshed from the
                                // service.
                                tmp.position = item.position;
                            }
                            
                            if (UpdateStatus != null)
                            {
                                UpdateStatus(string.Format("Aggiornati {0} di {1} category_product", cindex,RecordTotali));
                            }
                        }
                    }
                }

                if (lstInsert.Count > 0)
                {
                    _db.WPS_category_product.AddRange(lstInsert);
                }
                _db.SaveChanges();

            }
            catch (Exception)
            {
                throw;
            }


        }
        /// <summary>
        /// Downloads category translations, keeps those whose category and shop are known locally,
        /// and inserts new rows or overwrites existing ones by reflection.
        /// </summary>
        public void Importa_category_lang(int StartRecord)
        {
            try
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eWPS_category_lang).ToString()   },
                                                                            { "start",  StartRecord.ToString()},
                                                                            { "nrec",  RecordPerPagina.ToString()}
                                                                        };

                string url = _urlwebservice + "/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if (pagetoken == null) return;
                List<WPS_category_lang> categorylist = JsonConvert.DeserializeObject<List<WPS_category_lang>>(pagetoken);
                if (categorylist == null) return;

                var listscategory = (from p in _db.WPS_category select new { WPS_id_category = p.WPS_id_category, id_category = p.id_category }).ToList();
                var listsshop = (from p in _db.WPS_shop select new { WPS_id_shop = p.WPS_id_shop, id_shop = p.id_shop }).ToList();
                List<WPS_category_lang> lstInsert = new List<WPS_category_lang>();
                foreach (WPS_category_lang item in categorylist)
                {
                    item.WPS_id_category = item.id_category;
                    // The remote ids for category and shop are saved into the WPS_ columns before
                    // they are replaced by local ids. A row is skipped when either local id
                    // resolves to 0.
                    item.id_category = listscategory.Where(p => p.WPS_id_category == item.WPS_id_category).Select(p => p.id_category).FirstOrDefault();
                    if (item.id_category != 0)
                    {
                        item.WPS_id_shop = item.id_shop;
                        item.id_shop = listsshop.Where(p => p.WPS_id_shop == item.WPS_id_shop).Select(p => p.id_shop).FirstOrDefault();
                        if (item.id_shop != 0)
                        {
                            // The language id is copied into WPS_id_lang as it is; language ids
                            // are not translated, since Importa_Lingue stores the remote language
                            // id as the local key.
                            item.WPS_id_lang = item.id_lang;
                            // An existing translation is found by the three remote ids: category,
                            // language and shop.
                            WPS_category_lang tmp = (from c in _db.WPS_category_lang where c.WPS_id_category == item.WPS_id_category && c.WPS_id_lang == item.WPS_id_lang && c.WPS_id_shop == item.WPS_id_shop select c).FirstOrDefault();
                            if (tmp == null)
                            {
                                lstInsert.Add(item);
                            }
                            else
                            {
                                // An existing translation keeps its four key columns; all other
                                // properties, including the text fields, are replaced.
                                foreach (var f in tmp.GetType().GetProperties())
                                {
                                    if ( !f.Name.Equals("id_category") && !f.Name.Equals("WPS_id_category") && !f.Name.Equals("WPS_id_shop") && !f.Name.Equals("id_shop"))
                                    {
                                        f.SetValue(tmp, item.GetType().GetProperty(f.Name).GetValue(item, null), null);
                                    }
                                }
                            }
                            cindex++;
                            if (UpdateStatus != null)
                            {
                                UpdateStatus(string.Format("Aggiornati {0} di {1} category_lang", cindex, RecordTotali));
                            }

                        }
                    }
                }


                if (lstInsert.Count > 0)
                {
                    _db.WPS_category_lang.AddRange(lstInsert);
                }

                _db.SaveChanges();

            }
            catch (Exception)
            {
                throw;
            }


        }

        /// <summary>
        /// Downloads the shops, or one shop when WPS_id_shop is given, and inserts new ones or
        /// overwrites existing ones. The request has no paging fields.
        /// </summary>
        public void Importa_Shop(string WPS_id_shop = "")
        {
            try
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },
                                                                             { "id",  WPS_id_shop},
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eWPS_shop).ToString()   }                                                                            
                                                                        };

                string url = _urlwebservice + "/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if (pagetoken == null) return;
                List<WPS_shop> categorylist = JsonConvert.DeserializeObject<List<WPS_shop>>(pagetoken);
                if (categorylist == null) return;
                foreach (WPS_shop item in categorylist)
                {
                    // Shops are matched on WPS_id_shop, and the downloaded id_shop is only used on
                    // insert.
                    WPS_shop tmp = (from c in _db.WPS_shop
                                 where
                                 c.WPS_id_shop == item.WPS_id_shop
                                 select c).FirstOrDefault();

                    if (tmp == null)
                    {
                        _db.WPS_shop.Add(item);
                    }
                    else
                    {
                        // Every property except the local key id_shop is overwritten from the
                        // downloaded shop.
                        foreach (var f in tmp.GetType().GetProperties())
                        {
                            if (!f.Name.Equals("id_shop"))
                            {
                                    f.SetValue(tmp, item.GetType().GetProperty(f.Name).GetValue(item, null), null);
                            }
                        }

                    }
                    // Each shop is saved as soon as it is handled, so later rows of the same list
                    // can already find it.
                    _db.SaveChanges();

                }

            }
            catch (Exception)
            {
                throw;
            }


        }
        /// <summary>
        /// Downloads attribute groups, matched by remote id, inserting new ones and overwriting
        /// every property except the local key of existing ones.
        /// </summary>
        public void Importa_Attribute_group(int StartRecord)
        {
            try
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eWPS_attribute_group).ToString()   },
                                                                            { "start",  StartRecord.ToString()},
                                                                            { "nrec",  RecordPerPagina.ToString()}
                                                                        };

                string url = _urlwebservice + "/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if (pagetoken == null) return;
                List<WPS_attribute_group> attributelist = JsonConvert.DeserializeObject<List<WPS_attribute_group>>(pagetoken);
                if (attributelist == null) return;
                List<WPS_attribute_group> lstInsert = new List<WPS_attribute_group>();
                foreach (WPS_attribute_group item in attributelist)
                {
                    WPS_attribute_group tmp = (from c in _db.WPS_attribute_group
                                     where
                                     c.WPS_id_attribute_group == item.WPS_id_attribute_group
                                     select c).FirstOrDefault();


                    if (tmp == null)
                    {
                        lstInsert.Add(item);
                    }
                    else
                    {
                        foreach (var f in tmp.GetType().GetProperties())
                        {
                            // Only id_attribute_group is protected here, so the remote id column
                            // is rewritten with the same value it was matched on.
                            if (!f.Name.Equals("id_attribute_group"))
                            {
                                f.SetValue(tmp, item.GetType().GetProperty(f.Name).GetValue(item, null), null);
                            }
                        }

                    }
                    cindex++;
                    if (UpdateStatus != null)
                    {
                        UpdateStatus(string.Format("Aggiornati {0} di {1} attribute_group", cindex, RecordTotali));
                    }

                }

                // New groups are attached together and saved with the edits in one SaveChanges.
                if (lstInsert.Count > 0)
                {
                    _db.WPS_attribute_group.AddRange(lstInsert);
                }
                _db.SaveChanges();

            }
            catch (Exception)
            {
                throw;
            }


        }
        /// <summary>
        /// Downloads attribute group translations, maps each one to its local group, and inserts or
        /// overwrites it.
        /// </summary>
        public void Importa_Attribute_group_lang(int StartRecord)
        {
            try
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eWPS_attribute_group_lang).ToString()   },
                                                                            { "start",  StartRecord.ToString()},
                                                                            { "nrec",  RecordPerPagina.ToString()}
                                                                        };

                string url = _urlwebservice + "/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if (pagetoken == null) return;
                List<WPS_attribute_group_lang> attributelist = JsonConvert.DeserializeObject<List<WPS_attribute_group_lang>>(pagetoken);
                if (attributelist == null) return;
                // Lookup list from remote to local attribute group ids, read once for the page.
                var listprod = (from p in _db.WPS_attribute_group select new { WPS_id_attribute_group = p.WPS_id_attribute_group, id_attribute_group = p.id_attribute_group }).ToList();


                List<WPS_attribute_group_lang> lstInsert = new List<WPS_attribute_group_lang>();
                foreach (WPS_attribute_group_lang item in attributelist)
                {
                    // The stored row is found by the remote group id and by its id_lang compared
                    // with the downloaded WPS_id_lang.
                    var tmp= (from c in _db.WPS_attribute_group_lang where c.WPS_id_attribute_group == item.WPS_id_attribute_group && c.id_lang == item.WPS_id_lang select c).FirstOrDefault();
                    // The local group id is set for inserts and updates alike; it is 0 when the
                    // group was not imported first.
                    item.id_attribute_group = listprod.Where(p => p.WPS_id_attribute_group == item.WPS_id_attribute_group).Select(p => p.id_attribute_group).FirstOrDefault();

                    if (tmp == null)
                    {
                        lstInsert.Add(item);
                    }
                    else
                    {
                        // On update, id_attribute_group is not copied, so the existing row keeps
                        // its stored group id.
                        foreach (var f in tmp.GetType().GetProperties())
                        {
                            if (!f.Name.Equals("id_attribute_group"))
                            {
                                  f.SetValue(tmp, item.GetType().GetProperty(f.Name).GetValue(item, null), null);
                            }
                        }
                    }
                    cindex++;
                    if (UpdateStatus != null)
                    {
                        UpdateStatus(string.Format("Aggiornati {0} di {1} attribute_group_lang", cindex, RecordTotali));
                    }
                }

                if (lstInsert.Count > 0)
                {
                    _db.WPS_attribute_group_lang.AddRange(lstInsert);
                }
                _db.SaveChanges();

            }
            catch (Exception)
            {
                throw;
            }


        }
        /// <summary>
        /// Downloads attribute group to shop links, maps both ids to local ones, and inserts new
        /// links or overwrites existing ones.
        /// </summary>
        public void Importa_Attribute_group_shop(int StartRecord)
        {
            try
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eWPS_attribute_group_shop).ToString()   },
                                                                            { "start",  StartRecord.ToString()},
                                                                            { "nrec",  RecordPerPagina.ToString()}
                                                                        };

                string url = _urlwebservice + "/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if (pagetoken == null) return;
                List<WPS_attribute_group_shop> attributelist = JsonConvert.DeserializeObject<List<WPS_attribute_group_shop>>(pagetoken);
                if (attributelist == null) return;
                var listprod = (from p in _db.WPS_attribute_group select new { WPS_id_attribute_group = p.WPS_id_attribute_group, id_attribute_group = p.id_attribute_group }).ToList();
                var listsshop = (from p in _db.WPS_shop select new { WPS_id_shop = p.WPS_id_shop, id_shop = p.id_shop }).ToList();
                List<WPS_attribute_group_shop> lstInsert = new List<WPS_attribute_group_shop>();
                foreach (WPS_attribute_group_shop item in attributelist)
                {
                     
                        WPS_attribute_group_shop tmp = (from c in _db.WPS_attribute_group_shop where c.WPS_id_attribute_group == item.WPS_id_attribute_group && c.WPS_id_shop==item.WPS_id_shop select c).FirstOrDefault();
                        // Both local ids fall back to 0 when the group or shop is not stored; the
                        // link is still inserted with that 0.
                        item.id_attribute_group = listprod.Where(p => p.WPS_id_attribute_group == item.WPS_id_attribute_group).Select(p => p.id_attribute_group).FirstOrDefault();
                        item.id_shop = listsshop.Where(p => p.WPS_id_shop == item.WPS_id_shop).Select(p => p.id_shop).FirstOrDefault();
                        if (tmp == null)
                        {
                            lstInsert.Add(item);
                        }
                        else
                        {
                            foreach (var f in tmp.GetType().GetProperties())
                            {
                                // An existing link keeps its local group and shop ids; its other
                                // properties, including the remote ids, are replaced.
                                if (!f.Name.Equals("id_attribute_group") && !f.Name.Equals("id_shop"))
                                {
                                    f.SetValue(tmp, item.GetType().GetProperty(f.Name).GetValue(item, null), null);
                                }
                            }
                        }
                   
                    cindex++;
                    if (UpdateStatus != null)
                    {

                        UpdateStatus(string.Format("Aggiornati {0} di {1} attribute_group_shop", cindex, RecordTotali));
                    }

                }

                if (lstInsert.Count > 0)
                {
                    _db.WPS_attribute_group_shop.AddRange(lstInsert);
                }
                _db.SaveChanges();

            }
            catch (Exception)
            {
                throw;
            }


        }
        /// <summary>
        /// Downloads attribute values and translates their group to the local id, then inserts new
        /// ones or overwrites existing ones.
        /// </summary>
        public void Importa_Attribute(int StartRecord)
        {
            try
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eWPS_attribute).ToString()   },
                                                                            { "start",  StartRecord.ToString()},
                                                                            { "nrec",  RecordPerPagina.ToString()}
                                                                        };

                string url = _urlwebservice + "/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if (pagetoken == null) return;
                List<WPS_attribute> attributelist = JsonConvert.DeserializeObject<List<WPS_attribute>>(pagetoken);
                if (attributelist == null) return;
                // Lookup list from remote to local attribute group ids, read once for the page.
                var listprod = (from p in _db.WPS_attribute_group select new { WPS_id_attribute_group = p.WPS_id_attribute_group, id_attribute_group = p.id_attribute_group }).ToList();
                List<WPS_attribute> lstInsert = new List<WPS_attribute>();
                foreach (WPS_attribute item in attributelist)
                {
                    WPS_attribute tmp = (from c in _db.WPS_attribute where c.WPS_id_attribute == item.WPS_id_attribute select c).FirstOrDefault();
                    // On arrival id_attribute_group holds the remote group id, which is why it is
                    // compared with WPS_id_attribute_group. It is replaced by the local id, or 0
                    // when the group is unknown.
                    item.id_attribute_group = listprod.Where(p => p.WPS_id_attribute_group == item.id_attribute_group).Select(p => p.id_attribute_group).FirstOrDefault();
                    if (tmp == null)
                    {    
                        lstInsert.Add(item);
                    }
                    else
                    {
                        foreach (var f in tmp.GetType().GetProperties())
                        {
                            // Existing values keep their group link and both of their own ids;
                            // only the remaining properties are overwritten.
                            if (!f.Name.Equals("id_attribute_group") && !f.Name.Equals("id_attribute") && !f.Name.Equals("WPS_id_attribute") )
                            {
                                    f.SetValue(tmp, item.GetType().GetProperty(f.Name).GetValue(item, null), null);
                            }
                        }
                    }
                    cindex++;
                    if (UpdateStatus != null)
                    {
                        UpdateStatus(string.Format("Aggiornati {0} di {1} attribute", cindex, RecordTotali));
                    }
                }
                if (lstInsert.Count > 0)
                {
                    _db.WPS_attribute.AddRange(lstInsert);
                }
                _db.SaveChanges();

            }
            catch (Exception)
            {
                throw;
            }


        }
        /// <summary>
        /// Downloads attribute value translations, linking new ones to the local attribute and
        /// overwriting existing ones.
        /// </summary>
        public void Importa_Attribute_lang(int StartRecord)
        {
            try
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eWPS_attribute_lang).ToString()   },
                                                                            { "start",  StartRecord.ToString()},
                                                                            { "nrec",  RecordPerPagina.ToString()}
                                                                        };

                string url = _urlwebservice + "/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if (pagetoken == null) return;
                List<WPS_attribute_lang> attributelist = JsonConvert.DeserializeObject<List<WPS_attribute_lang>>(pagetoken);
                if (attributelist == null) return;
                // Lookup list from remote to local attribute ids, read once for the page.
                var listprod = (from p in _db.WPS_attribute select new { WPS_id_attribute = p.WPS_id_attribute, id_attribute = p.id_attribute }).ToList();


                List<WPS_attribute_lang> lstInsert = new List<WPS_attribute_lang>();
                foreach (WPS_attribute_lang item in attributelist)
                {
                    // An existing translation is found by the remote attribute id and its id_lang
                    // compared with the downloaded WPS_id_lang.
                    var tmpRecord = (from p in _db.WPS_attribute_lang where p.WPS_id_attribute == item.WPS_id_attribute && p.id_lang==item.WPS_id_lang select p).FirstOrDefault();
                    if (tmpRecord==null)
                    {
                        // The local attribute id is resolved only for inserts, and is 0 when the
                        // attribute was not imported first.
                        item.id_attribute = listprod.Where(p => p.WPS_id_attribute == item.WPS_id_attribute).Select(p => p.id_attribute).FirstOrDefault();
                        lstInsert.Add(item);
                    }
                    else
                    {
                        foreach (var f in tmpRecord.GetType().GetProperties())
                        {
                            // On update, every property except id_attribute is copied; the stored
                            // row keeps its own local attribute id.
                            if (!f.Name.Equals("id_attribute"))
                            {
                                f.SetValue(tmpRecord, item.GetType().GetProperty(f.Name).GetValue(item, null), null);
                            }
                        }
                    }
                    cindex++;
                    if (UpdateStatus != null)
                    {
                        UpdateStatus(string.Format("Aggiornati {0} di {1} attribute_lang", cindex, RecordTotali));
                    }

                }

                if (lstInsert.Count > 0)
                {
                    _db.WPS_attribute_lang.AddRange(lstInsert);
                }
                _db.SaveChanges();

            }
            catch (Exception)
            {
                throw;
            }


        }
        /// <summary>
        /// Downloads attribute to shop links and inserts those not yet stored. Existing links are
        /// neither changed nor skipped in the progress count.
        /// </summary>
        public void Importa_Attribute_shop(int StartRecord)
        {
            try
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eWPS_attribute_shop).ToString()   },
                                                                            { "start",  StartRecord.ToString()},
                                                                            { "nrec",  RecordPerPagina.ToString()}
                                                                        };

                string url = _urlwebservice + "/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if (pagetoken == null) return;
                List<WPS_attribute_shop> categorylist = JsonConvert.DeserializeObject<List<WPS_attribute_shop>>(pagetoken);
                if (categorylist == null) return;
                
                 
                var listprod = (from p in _db.WPS_attribute select new { WPS_id_attribute = p.WPS_id_attribute, id_attribute = p.id_attribute }).ToList();
                var listsshop = (from p in _db.WPS_shop select new { WPS_id_shop = p.WPS_id_shop, id_shop = p.id_shop }).ToList();
                List<WPS_attribute_shop> lstInsert = new List<WPS_attribute_shop>();
                foreach (WPS_attribute_shop item in categorylist)
                {

                    WPS_attribute_shop tmp = (from c in _db.WPS_attribute_shop where c.WPS_id_attribute == item.WPS_id_attribute && c.WPS_id_shop == item.WPS_id_shop select c).FirstOrDefault();
                    // Both local ids fall back to 0 when the attribute or shop is not stored, and
                    // the row is inserted with that 0.
                    item.id_attribute = listprod.Where(p => p.WPS_id_attribute == item.WPS_id_attribute).Select(p => p.id_attribute).FirstOrDefault();
                    item.id_shop = listsshop.Where(p => p.WPS_id_shop == item.WPS_id_shop).Select(p => p.id_shop).FirstOrDefault();
                    if (tmp == null)
                    {
                        lstInsert.Add(item);
                    }
                    cindex++;
                    if (UpdateStatus != null)
                    {
                        UpdateStatus(string.Format("Aggiornati {0} di {1} attribute_shop", cindex, RecordTotali));
                    }

                }

                if (lstInsert.Count > 0)
                {
                    _db.WPS_attribute_shop.AddRange(lstInsert);
                }
                _db.SaveChanges();

            }
            catch (Exception)
            {
                throw;
            }


        }
        /// <summary>
        /// Empties the local stock table with TRUNCATE, run directly against the database, so every
        /// previously imported quantity is gone before any new import runs.
        /// </summary>
        public void Reset_stock_available()
        {
            _db.Database.ExecuteSqlCommand("TRUNCATE TABLE [WPS_stock_available]");
           
        }
        /// <summary>
        /// Downloads stock rows, keeps those whose product is stored locally, translates product
        /// attribute and shop ids, and inserts new rows or updates only the quantity of existing
        /// ones.
        /// </summary>
        public void Importa_stock_available(int StartRecord)
        {
            try
            {
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },
                                                                            { "gspidlista",  ((int) Enum.IndiceLista.eWPS_stock_available).ToString()   },
                                                                            { "start",  StartRecord.ToString()},
                                                                            { "nrec",  RecordPerPagina.ToString()}
                                                                        };

                string url = _urlwebservice + "/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if (pagetoken == null) return;
                List<WPS_stock_available> attributelist = JsonConvert.DeserializeObject<List<WPS_stock_available>>(pagetoken);
                if (attributelist == null) return;

                // Lookup lists for shops, products and product attributes, read once for the page.
                var listsshop = (from p in _db.WPS_shop select new { WPS_id_shop = p.WPS_id_shop, id_shop = p.id_shop }).ToList();
                var listprod = (from p in _db.Prodotto select new { WPS_id_product = p.WPS_id_product, idProdotto = p.idProdotto }).ToList();
                var listsprodAttribute = (from p in _db.WPS_product_attribute select new { WPS_id_product_attribute = p.WPS_id_product_attribute, id_product_attribute = p.id_product_attribute }).ToList();
                List<WPS_stock_available> lstInsert = new List<WPS_stock_available>();
                foreach (WPS_stock_available item in attributelist)
                {
                    // The remote stock id is moved to WPS_id_stock_available, and
                    // id_stock_available is cleared so the database generates the local key.
                    item.WPS_id_stock_available = item.id_stock_available;
                    item.id_stock_available = 0;
                    // id_product arrives as the remote id and is replaced by the local one. A
                    // stock row is dropped and not counted when its product is unknown.
                    item.id_product = listprod.Where(p => p.WPS_id_product == item.id_product).Select(p => p.idProdotto).FirstOrDefault();
                    if (item.id_product != 0)
                    {
                        // Attribute and shop are translated but not required; an unknown remote
                        // value leaves 0.
                        item.id_product_attribute = listsprodAttribute.Where(p => p.WPS_id_product_attribute == item.id_product_attribute).Select(p => p.id_product_attribute).FirstOrDefault();
                        item.id_shop = listsshop.Where(p => p.WPS_id_shop == item.id_shop).Select(p => p.id_shop).FirstOrDefault();
                        WPS_stock_available tmp = (from c in _db.WPS_stock_available where c.WPS_id_stock_available == item.WPS_id_stock_available select c).FirstOrDefault();
                        // A stored row is matched on the remote stock id; for an existing row only
                        // quantity is refreshed.
                        if (tmp == null)
                            lstInsert.Add(item);
                        else
                            tmp.quantity = item.quantity;
                        cindex++;
                        if (UpdateStatus != null)
                        {
                            UpdateStatus(string.Format("Aggiornati {0} di {1} stock_available", cindex, RecordTotali));
                        }
                    }
                }

                if (lstInsert.Count > 0)
                {
                    // New stock rows are attached together and saved with the quantity updates in
                    // one SaveChanges.
                    _db.WPS_stock_available.AddRange(lstInsert);
                }
                _db.SaveChanges();

            }
            catch (Exception)
            {
                throw;
            }


        }
        public void Dispose()
        {
            
        }
        /// <summary>
        /// Sends one stock movement to the service. The local log row with the given idmovimento is
        /// deleted only when the service answers "OK"; any other answer is thrown as an exception
        /// carrying the reply text.
        /// </summary>
        public void SincronizzaMovimento(int idmovimento,string idproduct,string idproductattribute,string idshop,string idshopgroup,string quantity,string segno)
        {
            try
            {
                
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                // All movement values are passed as the caller provided them, already as strings;
                // no conversion or check happens here.
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  }, 
                                                                            {"idproduct",idproduct },
                                                                            {"idproductattribute",idproductattribute },
                                                                            {"idshop",idshop },
                                                                            {"idshopgroup",idshopgroup },
                                                                            {"quantity",quantity },
                                                                            {"segno",segno },
                {"gspidlista",  ((int) Enum.IndiceLista.eSincronizzaMovimentoMAgazzino).ToString()   }                                                                            
                                                                        };

                string url = _urlwebservice + "/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if (pagetoken == null) return;
                // The reply must be a JSON string. The comparison with "OK" is exact and case
                // sensitive, so for example "ok" is treated as an error message.
                string retorno = JsonConvert.DeserializeObject<string>(pagetoken);
                if(retorno == "OK")
                {
                    Log_MovimentiMagazzino tmp = (from f in _db.Log_MovimentiMagazzino
                                 where
                                 f.IdMovimento == idmovimento
                                 select f).FirstOrDefault();

                    // When the log row no longer exists, the method returns quietly after a
                    // successful send.
                    if (tmp == null) return;

                    // Marking the tracked entry as Deleted makes the following SaveChanges issue
                    // the delete for this log row.
                    _db.Entry(tmp).State = System.Data.Entity.EntityState.Deleted;

                    // Save the changes
                    _db.SaveChanges();
                }
                else
                {
                    // The service reply text becomes the exception message, and the log row is
                    // kept.
                    throw (new Exception(retorno));
                }

            }
            catch (Exception)
            {
                throw;
            }


        }
        /// <summary>
        /// Asks the service how many rows the given list holds and stores the answer in
        /// RecordTotali for the progress messages.
        /// </summary>
        public void CountOccorrenze(Enum.IndiceLista id)
        {
            try
            {
                // RecordTotali is cleared first, so a failed request leaves it at 0 rather than at
                // the previous total.
                RecordTotali = 0;
             
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  }, 
                                                                            {"gspidlistacount",  ((int)id).ToString() },
                                                                             {"gspidlista",  ((int) Enum.IndiceLista.eOccorreinEcounter).ToString() }
                                                                        };

                string url = _urlwebservice + "/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if (pagetoken == null) return;
                
                // The reply must be a single JSON number; any other content makes
                // DeserializeObject throw and the total stays 0.
                RecordTotali =JsonConvert.DeserializeObject<long>(pagetoken);
            }
            catch (Exception)
            {
                throw;
            }
        }
        /// <summary>
        /// Returns the version text the service reports, taken from a JSON string reply.
        /// RecordTotali is also reset to 0.
        /// </summary>
        public string GetVersione()
        {
            try
            {
                RecordTotali = 0;
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                new RemoteCertificateValidationCallback(
                    (Object o, System.Security.Cryptography.X509Certificates.X509Certificate p,
                    System.Security.Cryptography.X509Certificates.X509Chain @as, SslPolicyErrors by) => { return by == SslPolicyErrors.None; }
                );
                WebClient client = new WebClient();
                NameValueCollection postData = new NameValueCollection() {
                                                                            { "hjdbc",  _rundalKey  },                                                                            
                                                                            {"gspidlista",  ((int) Enum.IndiceLista.eVersione).ToString() }
                                                                        };

                string url = _urlwebservice + "/getlista.php";
                string pagetoken = System.Text.Encoding.UTF8.GetString(client.UploadValues(url, postData));
                if (pagetoken == null) return "";

                // A reply that is not a JSON string makes DeserializeObject throw, and the
                // exception is rethrown to the caller.
                return JsonConvert.DeserializeObject<string>(pagetoken);
            }
            catch (Exception)
            {
                throw;
            }
        }
        /// <summary>
        /// Stores a limit for one list in the Impostazioni table, updating the row when it exists
        /// and creating it otherwise.
        /// </summary>
        public void SetLimit(Enum.IndiceLista id,string limit)
        {
            try
            {
                // The key is "limit_" followed by the enum member name. For
                // IndiceLista.eWPS_product this gives "limit_eWPS_product".
                string key = "limit_" + id.ToString();
                Impostazioni item = (from c in _db.Impostazioni where c.chiave == key select c).FirstOrDefault();
                if (item == null)
                {
                    item = new Impostazioni();
                    _db.Impostazioni.Add(item);
                }
                // The key is assigned in both branches, and it is what makes a newly added row
                // findable by the same lookup later.
                item.chiave = key;
                item.valore = limit;
                _db.SaveChanges();
            }
            catch (Exception)
            {
                throw;
            }
        }
        /// <summary>
        /// Reads the limit stored by SetLimit for the same list and returns 0 when no row exists.
        /// </summary>
        public int GetLimit(Enum.IndiceLista id)
        {
            try
            {
                string key = "limit_" + id.ToString();
                Impostazioni item = (from c in _db.Impostazioni where c.chiave == key select c).FirstOrDefault();
                if (item == null)
                {
                    return 0 ;                   
                }

                // The stored text is parsed as an int with 0 as the fallback, so a value that
                // cannot be read behaves like a missing setting.
                return SupportUtility.Utilities.TryParse(item.valore, 0);
            }
            catch (Exception)
            {
                throw;
            }
        }
       
    }
}
