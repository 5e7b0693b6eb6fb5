/*
 * Imports web-shop orders into the local database through Entity Framework (GSDataModel), and runs
 * catalogue and stock syncs through the Sincronizza class. All remote data comes from POST
 * requests to getlista.php under the module folder, selected by an Enum.IndiceLista index and
 * returned as JSON. In Import, each web order is fetched, turned into a customer, addresses,
 * product rows and a payment, and saved in one database transaction. Import then reports each
 * order through UpdateImportObject. The current order is kept in fields (_ordine, _prodottiOrdine,
 * IdLang and others) that Import fills and the Estrai* helpers read or extend, so the helpers
 * depend on the order Import calls them in. Every public entry point first calls
 * getConnectionToPrestaShop, because _rundalKey and _urlwebservice are empty until it runs.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data.Entity.Migrations;
using System.IO;
using System.Linq;
using System.Net;
using System.Runtime.Serialization.Json;
using GestionaleSempliceDataModels;
using GSModel.WPS;
using GSPInterface.ImportPrestaShop;
using RestSharp;
using SupportUtility;
using Utilities = SupportUtility.Utilities;

namespace PlugingImportPrestaShop
{
    /// <summary>
    /// Holds one order's working objects in fields between Import and its helpers, so an instance
    /// works on one order at a time. Import and Sincronizza check _ElaborazioneInCorso at their
    /// start and return at once when another run on the same instance has set it.
    /// </summary>
    public class PluginImport : IImportPrestaShop
    {
        /// <summary>
        /// Sent as the "hjdbc" field of every request. It is filled, together with _urlwebservice,
        /// from the settings row read by getConnectionToPrestaShop.
        /// </summary>
        private string _rundalKey;
        /// <summary>
        /// Module folder address built by getConnectionToPrestaShop; list requests go to
        /// getlista.php under it, updates to updateorder.php and checkflgimport.php.
        /// </summary>
        private string _urlwebservice = "";
        /// <summary>
        /// Compared with Sincronizza.GetVersione in Import and Sincronizza; any difference throws
        /// before any order or catalogue data is written.
        /// </summary>
        private string _Versione = "2.0.4";
        /// <summary>
        /// Name of the numbering group for the current order's language. It is set per order in
        /// Import, read by EstraiIDNumerazioneDocumenti and appended to the order number to build
        /// Protocollo.
        /// </summary>
        private string NumerazioneDoc = "";
        /// <summary>
        /// Folder name appended last to the module address by getConnectionToPrestaShop.
        /// </summary>
        private string FolderModuloPrestashop = "wbgsprestashop";
        /// <summary>
        /// Numbering group id of the current order, used when saving the order and in the duplicate
        /// check of ControllaPresenzaOrdine.
        /// </summary>
        private short IDNumerazioneDoc;
        /// <summary>
        /// Unit symbol written on every imported row. Import looks up or creates its Misura row
        /// once per run and keeps the id in IdUnitaMisuraQTA for products created here.
        /// </summary>
        private string DesUnitaMisuraQTA = "qta";
        private short IdUnitaMisuraQTA;
        /// <summary>
        /// Not used by the code shown.
        /// </summary>
        private string _DBConnection;
        private byte idTipologiaProdottoProdotto;
        /// <summary>
        /// Set by StopElaborazione. The Import and Sincronizza loops read it between steps and
        /// return early, and whatever was already saved stays saved.
        /// </summary>
        private bool _StopElaborazione = false;
        /// <summary>
        /// Set by EstraiProdotti from each web row. When true, the line amount is quantity × price
        /// and the web reduction fields are not read. A row must then carry a reference. An
        /// availability text that cannot be parsed also leaves the delivery date empty, which fails
        /// the order.
        /// </summary>
        private bool _OrderDiscount = false;
        /// <summary>
        /// Guards Import and Sincronizza against starting a second run on the same instance. Their
        /// finally blocks reset it.
        /// </summary>
        private bool _ElaborazioneInCorso = false;
        /// <summary>
        /// Language of the order being imported. It is set in Import before EstraiProdotti, because
        /// EstraiStringCombinazione sends it with each attribute request.
        /// </summary>
        private short IdLang;
        
        /// <summary>
        /// Document type of imported orders. It is part of the duplicate check and of the numbering
        /// group lookup and creation.
        /// </summary>
        private byte IdTipoDoc = (byte)Enum.TipoDocumento.eOrdineWeb;
        /// <summary>
        /// Product type ids given to created products: service for product rows without a web id
        /// and with zero price or a "#SERV" reference, discount for cart rules, carrier for the
        /// shipping row, supplement for fees and cash-on-delivery extras.
        /// </summary>
        private byte idTipologiaProdottoServizio = 1;
        private byte idTipologiaProdottoSconto = 2;
        private byte idTipologiaProdottoCorriere = (byte)GSModel.Enum.TipoProdotto.Corrieri;
        private byte idTipologiaProdottoSupplemento = 4;
        /// <summary>
        /// Working objects of the order being imported, rebuilt at the start of each order in
        /// Import. EstraiProdotti, EstraiCartRule and Estraibestkit_custompayment append rows to
        /// _prodottiOrdine. The product lookups read _ordine.id_shop and _ordine.idLang, so those
        /// must be set before the helpers run.
        /// </summary>
        private Cliente _cliente;
        private IndirizzoCliente _indirizzo;
        private Ordine _ordine;
        private List<ProdottoOrdine> _prodottiOrdine;
        private List<IndirizzoCliente> _lstIndirizzi;
        /// <summary>
        /// Receives one Dat_StoricoImport per reported order outcome: imported, already present,
        /// skipped, or the error text.
        /// </summary>
        public event Action<object> UpdateImportObject;
        /// <summary>
        /// Progress text for the caller. Sincronizza also forwards the status messages of its
        /// Sincronizza helper through it.
        /// </summary>
        public event Action<string> UpdateStatusText;
        /// <summary>
        /// Sends the web order id with the Segnacomeimportato list index. Import calls it after a
        /// local commit and also for orders that are already present locally. The response is not
        /// read, and a failed request throws the WebClient exception to the caller.
        /// </summary>
        private void SegnacomeImportato(int id)
        {
            try
            {
                var client = new WebClient();
                var data = new NameValueCollection();
                data.Add("id", id.ToString());
                data.Add("hjdbc", _rundalKey);
                data.Add("gspidlista", ((int)Enum.IndiceLista.Segnacomeimportato).ToString());
                var url = _urlwebservice + "/getlista.php";
                client.UploadValues(url, data);
            }
            catch (Exception)
            {
                throw;
            }
        }

        private string EstraiStatiOrdiniDaImportare()
        {
            try
            { 
                string ret = ""; 
                string separatore="";
                using (var gsc = new GSDataModel())
                {
                    var lst = gsc.Bas_StatoOrdineImport.Where(c => c.Flg_Importa == true).ToList();
                    if(lst!=null)
                      foreach(var item in lst)
                      {
                          ret += separatore + "@" + item.IdStOrdineImport.ToString() + "@";
                          separatore = "A";
                      }
                }
                return ret;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Joins the language table to the numbering groups on IdNumDoc. It returns the name of the
        /// first group linked to the given language, or null when the language has none. Import
        /// treats null or empty as an unconfigured language.
        /// </summary>
        private string EstrailistaNumerazoniDocumenti(short idLang)
        {
            try
            {
                using (var gsc = new GSDataModel())
                { 
                    var result = from o in gsc.Bas_Lang
                                 join p in gsc.Bas_NumerazioneDocumenti
                                     on o.IdNumDoc equals p.IdNumDoc
                                 where o.Id_lang == idLang
                                 select p.NameNumDoc;
                    return result.FirstOrDefault();
                }
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Returns the id of the language flagged as principal, or 0 when no row has the flag.
        /// </summary>
        private short EstraiIdLinguaPrincipale()
        {
            try
            {
                short ret = 0;
                using (var gsc = new GSDataModel())
                {
                    var item = gsc.Bas_Lang.Where(c => c.Flg_Principale == true).FirstOrDefault();
                    if (item != null)
                        ret = item.Id_lang;
                }
                return ret;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Downloads the web order states as a JSON list and upserts each into
        /// Bas_StatoOrdineImport. Each state uses its own context and SaveChanges, so a failure
        /// part way keeps the states already saved.
        /// </summary>
        private void ElaboraStatusOrdini()
        {
            try
            {
                var client = new WebClient();
                NameValueCollection data = new NameValueCollection();
                data.Add("hjdbc", _rundalKey);
                data.Add("gspidlista", ((int)Enum.IndiceLista.Order_state).ToString());
                var url = _urlwebservice + "/getlista.php";
                byte[] response = client.UploadValues(url, data);
                List<Bas_StatoOrdineImport> lstres = new List<Bas_StatoOrdineImport>();
                DataContractJsonSerializer ser = new DataContractJsonSerializer(typeof(List<Bas_StatoOrdineImport>));
                using (MemoryStream ms = new MemoryStream(response))
                {
                    lstres = (List<Bas_StatoOrdineImport>)ser.ReadObject(ms);
                }

                if (lstres == null)
                    return;
                foreach (var item in lstres)
                {
                    using (var gsc = new GSDataModel())
                    {
                        Bas_StatoOrdineImport si = gsc.Bas_StatoOrdineImport.Where(c => c.IdStOrdineImport == item.IdStOrdineImport).FirstOrDefault();
                        // A state seen for the first time is stored with Flg_Importa false, so
                        // orders in it are not imported until the flag is turned on locally. An
                        // existing state keeps its own Flg_Importa.
                        if (si == null)
                        {
                            si = new Bas_StatoOrdineImport();
                            si.IdStOrdineImport = item.IdStOrdineImport;
                            si.Flg_Importa = false;
                        }
                        // The paid and shipped flags are overwritten from the web on every call.
                        si.Flg_Pagato = item.Flg_Pagato;
                        si.Flg_Spedito = item.Flg_Spedito;
                        gsc.Bas_StatoOrdineImport.AddOrUpdate(si);
                        gsc.SaveChanges();
                    }
                }
            }
            catch (WebException)
            {
                // A WebException from the request is replaced by a plain Exception with a message
                // about the address. Other errors pass through unchanged.
                throw new Exception("E' possibile che l'indirizzo inserito non sia corretto."); 
            }
            catch (Exception)
            {
                throw;
            }
        }
        /// <summary>
        /// Downloads the state descriptions per language and inserts only the (state, language)
        /// pairs that are missing locally. A description changed on the web is not updated for a
        /// pair that already exists.
        /// </summary>
        private void ElaboraStatusOrdini_Lang()
        {
            try
            {
                var client = new WebClient();
                NameValueCollection data = new NameValueCollection();
                data.Add("hjdbc", _rundalKey);
                data.Add("gspidlista", ((int)Enum.IndiceLista.Order_state_lang).ToString());
                var url = _urlwebservice + "/getlista.php";
                byte[] response = client.UploadValues(url, data);
                List<Bas_StatoOrdineImport_Lang> lstres = new List<Bas_StatoOrdineImport_Lang>();
                DataContractJsonSerializer ser = new DataContractJsonSerializer(typeof(List<Bas_StatoOrdineImport_Lang>));
                using (MemoryStream ms = new MemoryStream(response))
                {
                    lstres = (List<Bas_StatoOrdineImport_Lang>)ser.ReadObject(ms);
                }

                if (lstres == null)
                    return;
                foreach (var item in lstres)
                {
                    using (var gsc = new GSDataModel())
                    {
                        Bas_StatoOrdineImport_Lang si = gsc.Bas_StatoOrdineImport_Lang.Where(c => c.IdStOrdineImport == item.IdStOrdineImport && c.Id_Lang == item.Id_Lang).FirstOrDefault();
                        if (si == null)
                        {
                            si = new Bas_StatoOrdineImport_Lang();
                            si.IdStOrdineImport = item.IdStOrdineImport;
                            si.DesStOrdineImport = item.DesStOrdineImport;
                            si.Id_Lang = item.Id_Lang;
                            gsc.Bas_StatoOrdineImport_Lang.Add(si);
                            gsc.SaveChanges();
                        }
                    }
                }
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Runs one full order import. It connects and checks the version, refreshes the order
        /// states, and asks the module for the orders in enabled states, filtered by filteridOrdine
        /// and by DtDal. Each order is then processed in turn. An error in one order becomes that
        /// order's message and the loop goes on. Errors before the loop, or from setup steps,
        /// propagate to the caller.
        /// </summary>
        public void Import(string filteridOrdine, DateTime DtDal)
        {
            // Quantita is the quantity of the carrier and supplement rows. nPezzi is the divisor
            // in the gross formula Imponibile × (100 + rate) / 100.
            int Quantita = 1;
            int nPezzi = 100;
            var statoOrd = new Dat_StoricoImport();
            // A call made while an import or sync is already running returns at once, with no
            // error and no status message, and leaves the running flag to the run that set it.
            if (this._ElaborazioneInCorso)
                return;
            try
            {              
                // _StopElaborazione is cleared here, so a stop requested before this run does not
                // end it.
                _ElaborazioneInCorso = true;
                _StopElaborazione = false;

                if (UpdateStatusText != null)
                    UpdateStatusText("Connessione in corso...");

                // The connection must be read before Sincronizza is built, because its constructor
                // takes the key and address.
                getConnectionToPrestaShop();
                var s = new Sincronizza(_rundalKey, _urlwebservice);
                if (s.GetVersione() != _Versione)
                    throw new Exception("###Mancata corrispondenza con il modulo prestashop installato!");

                CheckFlgImport();

                // The unit row is looked up or created before any product can be created, since
                // new products take IdUnitaMisuraQTA as their unit.
                IdUnitaMisuraQTA = EstraiIDUnitaMinura(DesUnitaMisuraQTA, "Quantità");
                // The states are refreshed before the filter is built, so a state added on the web
                // is stored locally, disabled, before the filter is read.
                ElaboraStatusOrdini();
                ElaboraStatusOrdini_Lang();
                int id;

                string idesit = EstraiStatiOrdiniDaImportare();
                // With no enabled state, a "no order type configured" row is reported and the run
                // ends. The early return only happens when a status listener is attached.
                if (idesit == "")
                {
                    if (UpdateStatusText != null)
                    {
                        statoOrd = new Dat_StoricoImport();
                        statoOrd.NumeroOrdine = "0";
                        statoOrd.DataOrdine = DateTime.Now;
                        statoOrd.StatoOrdine = "Nessuna tipologia ordine configurata per l'import.";
                        UpdateImportObject(statoOrd);
                        UpdateStatusText("");
                        return;
                    }
                }
                var client = new WebClient();
                NameValueCollection data = new NameValueCollection();
                // Request for the order list. "id" carries filteridOrdine, "data" carries DtDal as
                // Unix seconds, and "idEsiti" carries the state filter built above.
                data.Add("id", filteridOrdine);
                data.Add("data", ConvertToTimestamp(DtDal).ToString());
                data.Add("idEsiti", idesit);
                data.Add("hjdbc", _rundalKey);
                data.Add("gspidlista", ((int)Enum.IndiceLista.Getlistaordini).ToString());
                var url = _urlwebservice + "/getlista.php";
                byte[] response = client.UploadValues(url, data);
                List<KeyValuePair> lstres = new List<KeyValuePair>();
                DataContractJsonSerializer ser = new DataContractJsonSerializer(typeof(List<KeyValuePair>));
                using (MemoryStream ms = new MemoryStream(response))
                {
                    lstres = (List<KeyValuePair>)ser.ReadObject(ms);
                }

                // Each entry's key is a web order id, fetched one at a time below.
                if (lstres != null && lstres.Count > 0)
                {
                    string msg = "";
                    if (UpdateStatusText != null)
                        UpdateStatusText("Estrazione ordini in corso...");
                    decimal tot;
                    tot = 0;
                    decimal totsconto;
                    totsconto = 0;
                    // Counts only committed orders. The progress text shows it against the full
                    // list count, which also includes skipped and failed orders.
                    int ok = 0;
                    short ostato; bool elimina = false;
                    foreach (var item in lstres)
                    {
                        NameValueCollection data1 = new NameValueCollection();
                        data1.Add("id", item.key);
                        data1.Add("hjdbc", _rundalKey);
                        data1.Add("gspidlista", ((int)Enum.IndiceLista.GetOrdine).ToString());
                        var url1 = _urlwebservice + "/getlista.php";
                        // The same WebClient is reused for every order request in the run.
                        var res = client.UploadValues(url1, data1);
                        var o = new WebOrder();
                        DataContractJsonSerializer ser1 = new DataContractJsonSerializer(typeof(WebOrder));
                        using (MemoryStream ms = new MemoryStream(res))
                        {
                            o = (WebOrder)ser1.ReadObject(ms);
                        }
                        // The stop flag is checked after each order is fetched and before anything
                        // is written for it. Returning here also skips Importa_MessaggiOrdini at
                        // the end.
                        if (_StopElaborazione)
                            return;
                        if (o != null)
                        {
                            // The amount fields change "." to "," before Utilities.TryParseDecimal
                            // reads them. The same is done for every web amount in this class.
                            o.total_paid = Utilities.TryParse(o.total_paid, "").Replace(".", ",");
                            o.carrier_tax_rate = Utilities.TryParse(o.carrier_tax_rate, "").Replace(".", ",");
                            o.total_shipping = Utilities.TryParse(o.total_shipping, "").Replace(".", ",");
                            o.cod_extra = Utilities.TryParse(o.cod_extra, "").Replace(".", ",");
                            try
                            {
                                // elimina tells the finally block below to report msg for this
                                // order. Paths that already reported an outcome set it back to
                                // false, so no order is reported twice.
                                elimina = false;
                                // A status that is not numeric becomes 0 and is stored as the
                                // order's import state.
                                ostato = Utilities.TryParse(o.OrderStatus, short.Parse("0"));
                                elimina = true;
                                IdLang = Utilities.TryParse(o.id_lang, short.Parse("0"));
                                NumerazioneDoc = EstrailistaNumerazoniDocumenti(IdLang);
                                // A language without a numbering group ends the whole run, not
                                // just this order. Later orders in the list are not read, and
                                // Importa_MessaggiOrdini is skipped.
                                if (Utilities.TryParse(NumerazioneDoc, "")=="") {
                                    statoOrd.StatoOrdine = "Gruppo di numerazione non configurato";
                                    UpdateImportObject(statoOrd);
                                    UpdateStatusText("");
                                    elimina = false;
                                    return;
                                }
                                // Finds or creates the numbering group named NumerazioneDoc for
                                // IdTipoDoc. It must run after NumerazioneDoc is set for this
                                // order's language.
                                IDNumerazioneDoc = EstraiIDNumerazioneDocumenti();
                                msg = "";
                                // The web order id becomes the local order number. An id that does
                                // not parse becomes 0.
                                id = Utilities.TryParse(o.id_order, 0);
                                statoOrd = new Dat_StoricoImport();
                                statoOrd.NumeroOrdine = id.ToString();
                                statoOrd.DataOrdine = Utilities.TryParse(o.date_add, new DateTime(1900, 1, 1));
                                statoOrd.StatoOrdine = msg;
                                if (UpdateStatusText != null)
                                    UpdateStatusText("Lettura ordine " + id.ToString() + " in corso...");
                                // An order whose number already exists in the same numbering group
                                // and document type is not saved again. It is still marked as
                                // imported on the web so it stops appearing in the list.
                                if (ControllaPresenzaOrdine(id))
                                {
                                    if (UpdateStatusText != null)
                                    {
                                        statoOrd.StatoOrdine = "Ordine già presente";
                                        UpdateImportObject(statoOrd);
                                        UpdateStatusText("");
                                    }
                                    SegnacomeImportato(id);
                                    elimina = false;
                                    continue;
                                }
                                // Fresh working objects for this order, so rows and addresses from
                                // the previous order are not carried over.
                                _cliente = new Cliente();
                                _indirizzo = new IndirizzoCliente();
                                _ordine = new Ordine();
                                _prodottiOrdine = new List<ProdottoOrdine>();
                                _lstIndirizzi = new List<IndirizzoCliente>();

                                _ordine.WPS_IdOrdine = id;
                                _ordine.RifeOrdine = o.RiferimentoWeb; 
                                _ordine.IdStOrdineImport = ostato;
                                _ordine.DataImport = DateTime.Now;
                                _ordine.FlgOrdineOnline = 1;
                                _ordine.tipologia = this.IdTipoDoc;
                                _ordine.IdNumDoc = IDNumerazioneDoc;
                                _ordine.numero = id;
                                // Number and group name are joined as text. For example, 125 and
                                // "W" give "125W".
                                _ordine.Protocollo = _ordine.numero + this.NumerazioneDoc;
                                _ordine.dataOrdine = Utilities.TryParse(o.date_add, new DateTime(1900, 1, 1));
                                // The order total is total_paid as sent by the web, already
                                // including taxes and shipping.
                                _ordine.totale = Utilities.TryParseDecimal(o.total_paid, 0);
                                _ordine.idLang = IdLang;
                                byte shopKey = 0;
                                // An order with no shop id is reported and skipped. Setting
                                // elimina to false stops the finally block from reporting it
                                // again.
                                if (Utilities.TryParse(o.id_shop, 0) == 0)
                                {
                                    statoOrd.StatoOrdine = "Impossibile identificare lo shop.";
                                    UpdateImportObject(statoOrd);
                                    UpdateStatusText("");
                                    elimina = false;
                                    continue;
                                }
                                // When the web shop has no local key, Importa_Shop is called with
                                // that shop id and the lookup is retried once. If it still fails,
                                // the order is skipped.
                                if (!EstraiKeyShopPerIdWeb(Utilities.TryParse(o.id_shop, 0), out shopKey))
                                {
                                    using (var s1 = new Sincronizza(_rundalKey, _urlwebservice))
                                    {
                                        s1.Importa_Shop(Utilities.TryParse(o.id_shop, 0).ToString());
                                    }
                                    if (!EstraiKeyShopPerIdWeb(Utilities.TryParse(o.id_shop, 0), out shopKey))
                                    {
                                        statoOrd.StatoOrdine = "Impossibile identificare lo shop.";
                                        UpdateImportObject(statoOrd);
                                        UpdateStatusText("");
                                        elimina = false;
                                        continue;
                                    }

                                }
                                _ordine.id_shop = shopKey;

                                // Product rows come first, then cart rules, the custom payment fee
                                // and the carrier. The returned text is only a note about rows
                                // saved as free text, added to the success message.
                                var prodottistampa = EstraiProdotti(id);
                                EstraiCartRule(id);
                                // Case-insensitive substring test on the payment module name; only
                                // a matching module adds the custom payment fee row.
                                if (Utilities.TryParse(o.OrderModule, "").ToLower().IndexOf("bestkit_custompayment".ToLower()) > -1)
                                {
                                    Estraibestkit_custompayment(id);
                                }
                                string nomecorriere = Utilities.TryParse(o.CARname, "");
                                // Shipping and the cash-on-delivery extra are added only when the
                                // order has a carrier name.
                                if (!nomecorriere.Equals(""))
                                {
                                    var p = new ProdottoOrdine();
                                    decimal tassoivacorr = Utilities.TryParseDecimal(o.carrier_tax_rate, 0);
                                    decimal importolordo = Utilities.TryParseDecimal(o.total_shipping, 0);
                                    string tipoivacorr = "Iva Ordinaria";
                                    // A zero rate or zero shipping cost is saved as exempt with
                                    // rate 0. Because EstraiIDIva matches on the rate alone, the
                                    // name is only used when no rate-0 row exists yet.
                                    if (tassoivacorr == 0 || importolordo == 0)
                                    {
                                        tipoivacorr = "Esente IVA";
                                        tassoivacorr = 0;
                                    }
                                    p.idProdotto = EstraiIDProdottoPerNome("", nomecorriere, EstraiIDIva(tassoivacorr, tipoivacorr), idTipologiaProdottoCorriere);
                                    p.nome = nomecorriere;
                                    p.qta = Quantita;
                                    // Shipping comes in gross, so the net price is taken out of
                                    // it. For example, 12.20 at 22 gives 12.20 / 1.22 = 10.00, and
                                    // Lordo is 10.00 × 122 / 100 = 12.20.
                                    tot = (importolordo / (1 + tassoivacorr / 100));
                                    tot = (tot / (decimal)p.qta);
                                    p.prezzo = tot;
                                    p.IdTipologiaRow = (short)RigaDocTypeEntity.Riga;
                                    p.SiglaMisura = DesUnitaMisuraQTA;
                                    p.iva = tassoivacorr;
                                    p.Imponibile = p.qta * p.prezzo;
                                    p.Lordo = (p.Imponibile * (100 + tassoivacorr)) / nPezzi;
                                    p.FlgOrdineOnline = 1;
                                    _prodottiOrdine.Add(p);
                                    // The carrier is looked up by the same name as its product row
                                    // and created if missing.
                                    _ordine.idVettore = EstraiIDVettore(p.nome);
                                    // The cash-on-delivery extra becomes a second supplement row
                                    // taxed at the carrier rate, using the same gross-to-net
                                    // split. With zero or no extra, no row is added.
                                    importolordo = Utilities.TryParseDecimal(o.cod_extra, 0);
                                    if (importolordo > 0)
                                    {
                                        p = new ProdottoOrdine();
                                        tassoivacorr = Utilities.TryParseDecimal(o.carrier_tax_rate, 0);
                                        p.idProdotto = EstraiIDProdottoPerNome("", "Supplemento pagamento", EstraiIDIva(tassoivacorr, "Iva Ordinaria"), idTipologiaProdottoSupplemento);
                                        p.nome = "Supplemento pagamento";
                                        p.qta = Quantita;
                                        tot = (importolordo / (1 + tassoivacorr / 100));
                                        tot = (tot / (decimal)p.qta);
                                        p.prezzo = tot;
                                        p.IdTipologiaRow = (short)RigaDocTypeEntity.Riga;
                                        p.SiglaMisura = DesUnitaMisuraQTA;
                                        p.iva = tassoivacorr;
                                        p.Imponibile = p.qta * p.prezzo;
                                        p.Lordo = (p.Imponibile * (100 + tassoivacorr)) / nPezzi;
                                        p.FlgOrdineOnline = 1;
                                        _prodottiOrdine.Add(p);
                                    }
                                }

                                // The invoice address always goes first in _lstIndirizzi, and the
                                // code that saves the order relies on that position.
                                _indirizzo.attivo = true;
                                _indirizzo.predefinito = true;
                                _indirizzo.indirizzo = Utilities.TryParse(o.AIaddress1, "");
                                _indirizzo.indirizzo2 = Utilities.TryParse(o.AIaddress2, "");
                                _indirizzo.Company = Utilities.TryParse(o.AIcompany, "");
                                _indirizzo.CodFis = Utilities.TryParse(o.AIdni, "");
                                _indirizzo.PIva = Utilities.TryParse(o.AIvat_number, "");
                                _indirizzo.Cognome = Utilities.TryParse(o.AIlastname, "");
                                _indirizzo.Nome = Utilities.TryParse(o.AIfirstname, "");
                                _indirizzo.Cel = Utilities.TryParse(o.AIphone_mobile, "");
                                _indirizzo.Tel = Utilities.TryParse(o.AIphone, "");
                                _indirizzo.Comune = new Comune();
                                // The nation is matched on its iso code and created from the iso
                                // code and country name when missing.
                                _indirizzo.IdNazione = EstraiIDNazione(Utilities.TryParse(o.AICOUNTRYisocode, ""), Utilities.TryParse(o.AICOUNTRYname, ""));
                                _indirizzo.Comune.idNazione = _indirizzo.IdNazione;
                                _indirizzo.Comune.Nome = Utilities.TryParse(o.AIcity, "");
                                _indirizzo.Comune.IDProvincia = EstraiIDProvincia(Utilities.TryParse(o.AISTATEisocode, ""));
                                _indirizzo.Comune.CAP = Utilities.TryParse(o.AIpostcode, "");
                                // The web address id is kept on the address so the save step can
                                // find an earlier copy and update it instead of adding a new one.
                                _indirizzo.WPS_id_indirizzo = Utilities.TryParse(o.id_address_invoice, 0);
                                // An invoice address without a city skips the whole order, after
                                // reporting it.
                                if (_indirizzo.Comune.Nome == "")
                                {
                                    statoOrd.StatoOrdine = "Comune di fatturazione mancante";
                                    UpdateImportObject(statoOrd);
                                    UpdateStatusText("");
                                    elimina = false;
                                    continue;
                                }
                                // The city is found or created from name, province, postal code
                                // and nation. It may come back as 0 under the rules of
                                // EstraiIDComune.
                                _indirizzo.idComune = EstraiIDComune(_indirizzo.Comune);
                                _lstIndirizzi.Add(_indirizzo);

                                // A second address is built only when the delivery id differs from
                                // the invoice id. Otherwise the single entry serves as both.
                                if (Utilities.TryParse(o.id_address_invoice, 0) != Utilities.TryParse(o.id_address_delivery, 0))
                                {
                                    _indirizzo = new IndirizzoCliente();
                                    _indirizzo.attivo = true;
                                    _indirizzo.predefinito = false;
                                    _indirizzo.indirizzo = Utilities.TryParse(o.ADaddress1, "");
                                    _indirizzo.Company = Utilities.TryParse(o.ADcompany, "");
                                    _indirizzo.CodFis = Utilities.TryParse(o.ADdni, "");
                                    _indirizzo.PIva = Utilities.TryParse(o.ADvat_number, "");
                                    _indirizzo.Cognome = Utilities.TryParse(o.ADlastname, "");
                                    _indirizzo.Nome = Utilities.TryParse(o.ADfirstname, "");
                                    _indirizzo.Cel = Utilities.TryParse(o.ADphone_mobile, "");
                                    _indirizzo.Tel = Utilities.TryParse(o.ADphone, "");
                                    _indirizzo.Comune = new Comune();
                                    _indirizzo.IdNazione = EstraiIDNazione(Utilities.TryParse(o.ADCOUNTRYisocode, ""), Utilities.TryParse(o.ADCOUNTRYname, ""));
                                    _indirizzo.Comune.idNazione = _indirizzo.IdNazione;
                                    _indirizzo.Comune.Nome = Utilities.TryParse(o.ADcity, "");
                                    _indirizzo.Comune.IDProvincia = EstraiIDProvincia(Utilities.TryParse(o.ADSTATEisocode, ""));
                                    _indirizzo.Comune.CAP = Utilities.TryParse(o.ADpostcode, "");
                                    _indirizzo.WPS_id_indirizzo = Utilities.TryParse(o.id_address_delivery, 0);
                                    // A delivery address without a city also skips the whole
                                    // order.
                                    if (_indirizzo.Comune.Nome == "")
                                    {
                                        statoOrd.StatoOrdine = "Comune di Spedizione mancante";
                                        UpdateImportObject(statoOrd);
                                        UpdateStatusText("");
                                        elimina = false;
                                        continue;
                                    }
                                    _indirizzo.idComune = EstraiIDComune(_indirizzo.Comune);
                                    _lstIndirizzi.Add(_indirizzo);
                                }

                                // The payment method name is matched exactly and created when
                                // missing. The order gets one settled payment equal to the full
                                // total, dated with the order date.
                                int _idpagamento = EstraiIDPagamento(Utilities.TryParse(o.payment, ""));
                                _ordine.Pagamento.Add(new Pagamento()
                                {
                                    data = _ordine.dataOrdine,
                                    importo = _ordine.totale,
                                    saldato = 1,
                                    FlgAcconto = 0,
                                    idTipoPagamento = _idpagamento,
                                    id_shop = _ordine.id_shop
                                });
                                _cliente.cognome = Utilities.TryParse(o.Clastname, "");
                                _cliente.nome = Utilities.TryParse(o.Cfirstname, "");
                                _cliente.email = Utilities.TryParse(o.Cemail, "");
                                _cliente.note = Utilities.TryParse(o.Cnote, "");

                                // 1900-01-01 is the fallback of the parse, so a missing or
                                // unreadable birthday leaves nascita unset.
                                DateTime dtnascita = Utilities.TryParse(o.Cbirthday, new DateTime(1900, 1, 1));
                                if (!dtnascita.Equals(new DateTime(1900, 1, 1)))
                                    _cliente.nascita = dtnascita;

                                // When a delivery address was built, _indirizzo refers to it here,
                                // so it is also flagged active and default before saving.
                                _indirizzo.attivo = true;
                                _indirizzo.predefinito = true;
                                // tot sums the taxable amount of every row, including the negative
                                // discount rows. Each row is also attached to the order here.
                                tot = 0;
                                decimal tsconto = 0;
                                foreach (var pc in this._prodottiOrdine)
                                {
                                    tot += Utilities.TryParseDecimal(pc.Imponibile, 0);
                                    tsconto += Utilities.TryParseDecimal(pc.Lordo - pc.Imponibile, 0);
                                    _ordine.ProdottoOrdine1.Add(pc);
                                }

                                _ordine.imponibile = tot;
                                 
                                // The total and the taxable amount are rounded to two places
                                // through a formatted string and parsed back, so imposta is the
                                // difference of the rounded values. For example, 122.00 and 99.996
                                // give 122.00 − 100.00 = 22.00.
                                string totstr = string.Format("{0:N2}", _ordine.totale);
                                string totimstr = string.Format("{0:N2}", _ordine.imponibile);
                                _ordine.imposta = Utilities.TryParseDecimal(totstr, 0) - Utilities.TryParseDecimal(totimstr, 0);

                                using (GSDataModel gsc = new GSDataModel())
                                {
                                    // The customer is matched by email in a separate context
                                    // before the transaction starts. An id of 0 means the customer
                                    // is inserted inside the transaction.
                                    _cliente.idCliente = EstraiIdCliente(_cliente.email);
                                    using (var transaction = gsc.Database.BeginTransaction())
                                    {
                                        try
                                        {
                                            _cliente.attivo = true;
                                            if (_cliente.idCliente == 0)
                                            {
                                                _cliente.FECodIdentificativoDestinatario = "0000000";
                                                gsc.Cliente.Add(_cliente);
                                                // The insert is saved at once so the generated
                                                // idCliente can be given to the addresses and the
                                                // order.
                                                gsc.SaveChanges();
                                            }
                                            _ordine.idCliente = _cliente.idCliente;
                                            foreach (var ind in _lstIndirizzi)
                                            {
                                                ind.idCliente = _cliente.idCliente;
                                                // When EstraiIDComune found or made the city
                                                // (idComune), the object built for that lookup is
                                                // not saved again with the address.
                                                if (ind.idComune > 0)
                                                    ind.Comune = null;
                                                // An address already saved from the same web address
                                                // id takes over that row's key, so AddOrUpdate
                                                // updates it rather than adding a duplicate.
                                                var resind = gsc.IndirizzoCliente.Where(c => c.WPS_id_indirizzo == ind.WPS_id_indirizzo).FirstOrDefault();
                                                if (resind != null)
                                                    ind.idIndirizzoCliente = resind.idIndirizzoCliente;
                                                gsc.IndirizzoCliente.AddOrUpdate(ind);
                                            }
                                            // Saving here gives new addresses their keys before
                                            // the order points at them.
                                            gsc.SaveChanges();
                                            // The first list entry is the invoice address. The
                                            // second, when present, is the delivery address;
                                            // otherwise the invoice address is used for delivery
                                            // too.
                                            _ordine.idIndirizzoFatturazione = _lstIndirizzi[0].idIndirizzoCliente;
                                            if (_lstIndirizzi.Count == 2)
                                            {
                                                _ordine.idIndirizzoSpedizione = _lstIndirizzi[1].idIndirizzoCliente;
                                            }
                                            else
                                            {
                                                _ordine.idIndirizzoSpedizione = _lstIndirizzi[0].idIndirizzoCliente;
                                            }
                                            // The order is added with its product rows and payment
                                            // already attached, so one save writes them together.
                                            gsc.Ordine.Add(_ordine);
                                            gsc.SaveChanges();

                                            gsc.SaveChanges();
                                            transaction.Commit();
                                            // The web module is told about the import only after
                                            // the local commit.
                                            SegnacomeImportato(id);
                                            ok++;
                                            if (UpdateStatusText != null)
                                            {
                                                msg = string.Format("Ordine importato con successo.{0}",prodottistampa);
                                                UpdateStatusText("Ordini importati: " + ok.ToString() + " di " + lstres.Count.ToString());
                                            }
                                        }
                                        catch (Exception)
                                        {
                                            transaction.Rollback();
                                            throw;
                                        }
                                    }
                                }
                            }
                            catch (System.Data.Entity.Validation.DbEntityValidationException dbEx)
                            {
                                string _msgvalidazione = "";
                                foreach (var validationErrors in dbEx.EntityValidationErrors)
                                    foreach (var validationError in validationErrors.ValidationErrors)
                                    {
                                        _msgvalidazione += validationError.PropertyName + "--" + validationError.ErrorMessage;
                                    }
                                msg = "Errore:" + _msgvalidazione;
                            }
                            catch (Exception ex)
                            {
                                msg ="Errore:" + ex.Message + "--" + ex.InnerException?.Message;
                            }
                            finally
                            {
                                // Reports the outcome when no earlier path has reported it. On
                                // success msg holds the success text only if a status listener is
                                // attached; otherwise it stays empty.
                                if (elimina && UpdateImportObject != null)
                                  {
                                      statoOrd.StatoOrdine = msg;
                                      UpdateImportObject(statoOrd);
                                  }
                                
                            }

                        }
                    }

                }
                else
                {
                    // The order list came back null or empty.
                    if (UpdateStatusText != null)
                        UpdateStatusText("Nessun ordine da importare.");
                }
                // Reached only when the order loop ends normally, not after a stop or the
                // numbering return.
                s.Importa_MessaggiOrdini();
                return;
            }
            catch (Exception)
            {
                throw;
            }
            finally
            {
                // Always clears the running flag, whether the run ended normally, by return or by
                // exception.
                _ElaborazioneInCorso = false;
            }
        }

        /// <summary>
        /// Fetches the fee of the custom payment module for one order as a single pair: key is the
        /// gross amount and value is the row name. It adds one supplement row at a fixed 22 percent
        /// rate. A null response adds nothing.
        /// </summary>
        private void Estraibestkit_custompayment(int idordine)
        {
            int Quantita = 1;
            int nPezzi = 100;
            try
            { 
                var client = new WebClient();
                NameValueCollection data = new NameValueCollection();
                data.Add("id", idordine.ToString()); 
                data.Add("hjdbc", _rundalKey);
                data.Add("gspidlista", ((int)Enum.IndiceLista.Bestkit_custompayment).ToString());
                var url = _urlwebservice + "/getlista.php";
                byte[] response = client.UploadValues(url, data);
                KeyValuePair o = new KeyValuePair();
                DataContractJsonSerializer ser = new DataContractJsonSerializer(typeof(KeyValuePair));
                using (MemoryStream ms = new MemoryStream(response))
                {
                    o = (KeyValuePair)ser.ReadObject(ms);
                }

                if (o != null)
                {
                    decimal _ivaSC = 22;
                    var p = new ProdottoOrdine();
                    o.key = Utilities.TryParse(o.key, "").Replace(".", ",");
                    decimal supp = Utilities.TryParseDecimal(o.key, 0);
                    p.idProdotto = EstraiIDProdottoPerNome("", Utilities.TryParse(o.value, ""), EstraiIDIva(_ivaSC, "Iva Ordinaria"), idTipologiaProdottoSupplemento);
                    p.nome = Utilities.TryParse(o.value, "");
                    p.qta = Quantita;
                    // Gross-to-net split. For example, a key of "6.10" gives 6.10 / 1.22 = 5.00,
                    // with Lordo 5.00 × 122 / 100 = 6.10.
                    decimal tot = (supp / (1 + _ivaSC / 100));
                    tot = (tot / (decimal)p.qta);
                    p.prezzo = tot;
                    p.IdTipologiaRow = (short)RigaDocTypeEntity.Riga;
                    p.SiglaMisura = DesUnitaMisuraQTA;
                    p.iva = _ivaSC;
                    p.Imponibile = p.qta * p.prezzo;
                    p.Lordo = (p.Imponibile * (100 + _ivaSC)) / nPezzi;
                    p.FlgOrdineOnline = 1;
                    _prodottiOrdine.Add(p);

                }
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Adds one row per cart rule of the order. Rules are discounts with a negative price
        /// unless is_fee is 1, which makes them supplements with a positive price. All are rate 0,
        /// so Lordo equals Imponibile.
        /// </summary>
        private void EstraiCartRule(int idordine)
        {
            int Quantita = 1;
            try
            {
                var client = new WebClient();
                NameValueCollection data = new NameValueCollection();
                data.Add("id", idordine.ToString());
                data.Add("hjdbc", _rundalKey);
                data.Add("gspidlista", ((int)Enum.IndiceLista.CartRule).ToString());
                var url = _urlwebservice + "/getlista.php";
                byte[] response = client.UploadValues(url, data);
                List<WEBCartRule> lstres = new List<WEBCartRule>();
                DataContractJsonSerializer ser = new DataContractJsonSerializer(typeof(List<WEBCartRule>));
                using (MemoryStream ms = new MemoryStream(response))
                {
                    lstres = (List<WEBCartRule>)ser.ReadObject(ms);
                }

                if (lstres != null && lstres.Count > 0)
                {
                    foreach (var o in lstres)
                    {
                        ProdottoOrdine p = new ProdottoOrdine();
                        o.value = Utilities.TryParse(o.value, "").Replace(".", ","); ;
                        decimal tot = Utilities.TryParseDecimal(o.value, 0);
                        // For example, a rule worth 5.00 gives price −5.00 and Imponibile −5.00 as
                        // a discount, or +5.00 when is_fee is 1.
                        byte idtipo= idTipologiaProdottoSconto;
                        int segno = -1;
                        if (o.is_fee == 1)
                        {
                            idtipo = idTipologiaProdottoSupplemento;
                            segno = 1;
                        }
                        // The product is found by name alone, so an existing product with the same
                        // name keeps its own type even if idtipo differs.
                        p.idProdotto = EstraiIDProdottoPerNome("", Utilities.TryParse(o.name, ""), EstraiIDIva(0, "Esente Iva"), idtipo);
                        p.nome = Utilities.TryParse(o.name, "");
                        p.qta = Quantita;
                        decimal SC = 0;
                        tot= tot / (decimal)p.qta;
                        p.prezzo = tot * segno;
                        p.IdTipologiaRow = (short)RigaDocTypeEntity.Riga;
                        p.SiglaMisura = DesUnitaMisuraQTA;
                        p.iva = SC;
                        p.Imponibile = p.qta * p.prezzo;
                        p.Lordo = p.Imponibile;
                        p.FlgOrdineOnline = 1;
                        _prodottiOrdine.Add(p);

                    }
                }
            }
            catch (Exception)
            {
                throw;
            }
        }
             

        /// <summary>
        /// Builds the text of a combination's attributes in the current IdLang as "value : key"
        /// pairs joined by ", ". For example, a pair with key "Rosso" and value "Colore" gives
        /// "Colore : Rosso". It returns "" when the list is null or empty.
        /// </summary>
        private string EstraiStringCombinazione(string id_product_attribute)
        {
            try
            {
                string ret="";
                var client = new WebClient();
                NameValueCollection data = new NameValueCollection();
                data.Add("id", id_product_attribute.ToString()); 
                data.Add("hjdbc", _rundalKey);
                data.Add("IdLang", IdLang.ToString());
                data.Add("gspidlista", ((int)Enum.IndiceLista.GetEstraiStringCombinazione).ToString());
                var url = _urlwebservice + "/getlista.php";
                byte[] response = client.UploadValues(url, data);
                List<KeyValuePair> lstres = new List<KeyValuePair>();
                DataContractJsonSerializer ser = new DataContractJsonSerializer(typeof(List<KeyValuePair>));
                using (MemoryStream ms = new MemoryStream(response))
                {
                    lstres = (List<KeyValuePair>)ser.ReadObject(ms);
                }

                if (lstres != null && lstres.Count > 0)
                {
                    string separatore = "";
                    foreach (var o in lstres)
                    {
                        ret += separatore + Utilities.TryParse(o.value, "") + " : " + Utilities.TryParse(o.key, "");
                        separatore = ", ";
                    }
                }
                return ret;
                
            }
            catch (Exception)
            {

                throw;
            }
        }

        /// <summary>
        /// Returns the local producer id for a web producer id, or 0 when none is stored.
        /// </summary>
        private int EstraiIDProduttore(int WPS_id_manufacturer)
        { 
            int ret = 0; 
            try
            { 
                using (var gsc = new GSDataModel())
                {
                    var resprod = gsc.Produttore.Where(c => c.WPS_id_manufacturer == WPS_id_manufacturer).FirstOrDefault();
                    if(resprod != null)
                    {
                        ret=resprod.idProduttore;
                    }
                }
                return ret;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Adds one row per product line of the web order and raises _ordine.DataSca to the latest
        /// row delivery date. It returns a note when some product could not be matched and was
        /// saved as free text. It reads _ordine.DataImport, _ordine.id_shop, _ordine.idLang and
        /// IdLang, so Import must set them before calling it.
        /// </summary>
        private string EstraiProdotti(int idordine)
        {
            int nPezzi = 100;
             
            string ret = "";
            try
            {
                // Baseline date, lower than any real delivery date, so the comparison at the end
                // of each row keeps the latest one.
                _ordine.DataSca = new DateTime(1900, 1, 1);
                var client = new WebClient();
                NameValueCollection data = new NameValueCollection();
                data.Add("id", idordine.ToString());
                data.Add("gspidlista", ((int)Enum.IndiceLista.Getlistaprodotti).ToString());
                data.Add("hjdbc", _rundalKey);
                var url = _urlwebservice + "/getlista.php";
                byte[] response = client.UploadValues(url, data);
                List<WebProductOrder> lstres = new List<WebProductOrder>();
                DataContractJsonSerializer ser = new DataContractJsonSerializer(typeof(List<WebProductOrder>));
                using (MemoryStream ms = new MemoryStream(response))
                {
                    lstres = (List<WebProductOrder>)ser.ReadObject(ms);
                }

                if (lstres != null && lstres.Count > 0)
                {
                    foreach (var o in lstres)
                    { 
                        // Overwritten on every row, so each row is handled by its own flag.
                        _OrderDiscount = o.OrderDiscount == "1";

                        string nomeart = Utilities.TryParse(o.Product_name, "");
                        // When the product name is empty, the detail name is used instead.
                        if (nomeart == "")
                            nomeart = Utilities.TryParse(o.ProuctNameDetaial, "");
                        // For a combination, its attribute text is appended, e.g. "Shirt - Colore
                        // : Rosso".
                        if (Utilities.TryParse(o.product_attribute_id, 0) > 0)
                        {
                            var st = EstraiStringCombinazione(o.product_attribute_id.ToString());
                            if (st != "")
                                nomeart += " - " + st;
                        }
                           

                        string riferimento = Utilities.TryParse(o.product_reference, "");

                        // A reference ending in "-PRC" or "###" marks a short delivery and loses
                        // the suffix. For example, "abc-PRC" becomes "ABC" after the trim and
                        // upper-casing below.
                        bool data_di_scadenza = false;
                        if (riferimento.Length > 4 && riferimento.Substring(riferimento.Length - 4) == "-PRC"){
                            data_di_scadenza = true;
                            riferimento = riferimento.Substring(0, riferimento.Length - 4);
                        }else if (riferimento.Length > 3 && riferimento.Substring(riferimento.Length - 3) == "###")
                        {
                            data_di_scadenza = true;
                            riferimento = riferimento.Substring(0, riferimento.Length - 3);

                        }
                        riferimento = riferimento.Trim().ToUpper();
                        // When the flag is set, a row without a reference fails the whole order,
                        // with the product name in the message.
                        if (_OrderDiscount && riferimento == "")
                        {
                            throw new Exception("Non è stato possibile identificare il prodotto:" + nomeart, new SystemException(" riferimento mancante"));
                        }
                        int idproduttore = 0;
                        // A web producer unknown locally is imported through ImportaProduttori and
                        // then looked up again. The id stays 0 if it is still missing.
                        if (Utilities.TryParse(o.idProduttore, 0) > 0)
                        {
                            idproduttore = EstraiIDProduttore(Utilities.TryParse(o.idProduttore, 0));
                            if (idproduttore == 0)
                            { 
                                using (var s = new Sincronizza(_rundalKey, _urlwebservice))
                                {
                                    s.ImportaProduttori(Utilities.TryParse(o.idProduttore, 0).ToString(), 0);
                                }
                            } 
                            idproduttore = EstraiIDProduttore(Utilities.TryParse(o.idProduttore, 0));

                        }

                        o.product_price =  Utilities.TryParse(o.product_price, "").Replace(".", ",");
                        o.tax_rate = Utilities.TryParse(o.tax_rate, "").Replace(".", ",");
                        
                        var p = new ProdottoOrdine();
                        decimal prezzo = Utilities.TryParseDecimal(o.product_price, 0);
                        decimal tassoiva = Utilities.TryParseDecimal(o.tax_rate, 0);
                        int idAttributo = 0;
                        long idprodotto = 0;
                        bool isServ = false;
                        // A reference containing "#SERV" is a service and is always matched by
                        // name, even when it has a web product id.
                        if (riferimento.IndexOf("#SERV") > -1)
                        {
                            isServ = true;
                        }

                        // With no web product id, or for a service, the product is matched or
                        // created by name and producer through EstraiIDProdottoPerNome(Prodotto),
                        // which also updates its price, tax and supplier code.
                        if (Utilities.TryParseDecimal(o.product_id, 0) == 0 | isServ)
                        {
                            var _prod = new Prodotto();
                            _prod.nome = nomeart;
                            _prod.idIva = EstraiIDIva(tassoiva, Utilities.TryParse(o.NameTax, ""));
                            _prod.riferimento = riferimento;
                            _prod.prezzo = prezzo;
                            _prod.CodRifFornitore = Utilities.TryParse(o.RifFornitoreDetail, "");
                            // && binds tighter than ||, so the type is service when there is no
                            // web id and zero price, or when the row is a service. Any other row
                            // becomes a product tied to its producer.
                            if (Utilities.TryParseDecimal(o.product_id, 0) == 0 && prezzo == 0 || isServ)
                            { 
                                _prod.tipologia = this.idTipologiaProdottoServizio;
                                _prod.idProduttore = 0;
                            }
                            else
                            {
                                _prod.tipologia = this.idTipologiaProdottoProdotto; 
                                _prod.idProduttore = idproduttore;
                            }
                            idprodotto = EstraiIDProdottoPerNome(_prod);
                             
                            p.idProdotto = idprodotto;
                            p.Id_Product_Attribute = 0;
                            p.IdTipologiaRow = (short)RigaDocTypeEntity.Riga;
                        }
                        else
                          {
                              // A web product, or combination, without a local key is imported
                              // along with its attribute and language rows, then looked up once
                              // more. If it is still missing, the row is saved as free text with
                              // no product and the note is returned.
                              if(Utilities.TryParse(o.product_id, 0)>0 && !EstraiKeyProdottoPerIdWeb(Utilities.TryParse(o.product_id, 0), Utilities.TryParse(o.product_attribute_id, 0), out idprodotto, out idAttributo))
                              {
                                  using (var s1 = new Sincronizza(_rundalKey, _urlwebservice))
                                  {
                                      s1.ImportaProduct(o.product_id, 0);
                                      if (Utilities.TryParse(o.product_attribute_id, 0) > 0)
                                          s1.ImportaProduct_attribute(o.product_attribute_id, 0);
                                      s1.ImportaProduct_lang(-1, o.product_id);
                                  }
                                  if (!EstraiKeyProdottoPerIdWeb(Utilities.TryParse(o.product_id, 0), Utilities.TryParse(o.product_attribute_id, 0), out idprodotto, out idAttributo))
                                  {
                                      ret = "[Sono stati rilevati uno o più prodotti/combinazioni non più presenti in magazzino e sono stati importati come testo.]";
                                  }
                              }
                              if (idprodotto > 0)
                              {
                                  p.idProdotto = idprodotto;
                                  p.Id_Product_Attribute = idAttributo;
                                  p.IdTipologiaRow = (short)RigaDocTypeEntity.Riga;
                              }
                              else
                              {
                                  p.idProdotto = null;
                                  p.Id_Product_Attribute = 0;
                                  p.IdTipologiaRow = (short)RigaDocTypeEntity.TestoLibero;
                              }
                          }

                          
                        p.nome = nomeart;
                        p.qta = Utilities.TryParse(o.product_quantity, 0);
                        decimal tot = prezzo;
                        p.prezzo = tot;
                        p.riferimento = riferimento;
                        p.SiglaMisura = DesUnitaMisuraQTA;
                        p.iva = tassoiva;
                        // Without the flag, a percentage reduction wins over an amount reduction.
                        // For example, price 50, 10 percent, quantity 2 gives discount 5 and
                        // Imponibile 90. With an amount reduction and a net unit price of 45, the
                        // discount is 50 − 45 = 5, also stored in ImportoSconto.
                        if(_OrderDiscount)
                        {
                            p.Imponibile = p.qta * p.prezzo;
                        }
                        else
                        {
                            decimal scpercentuale = Utilities.TryParseDecimal(o.reduction_percent.Replace(".", ","), 0);
                            decimal scimporto = Utilities.TryParseDecimal(o.reduction_amount_tax_excl.Replace(".", ","), 0);
                            decimal prezzounitarionetto = Utilities.TryParseDecimal(o.unit_price_tax_excl.Replace(".", ","), 0);
                            decimal sconto = 0;
                            if (scpercentuale > 0)
                            {
                                sconto = (tot * scpercentuale) / 100;
                                p.sconto = scpercentuale;
                            }
                            else
                            {
                                if (scimporto > 0)
                                {
                                    sconto = tot - prezzounitarionetto;
                                }
                                p.ImportoSconto = sconto;
                            }
                            if (sconto > 0)
                            {
                                p.Imponibile = (tot - sconto) * p.qta;
                            }
                            else
                            {
                                p.Imponibile = p.qta * p.prezzo;
                            } 
                        }
                        // Gross from net. For example, Imponibile 90 at 22 gives 90 × 122 / 100 =
                        // 109.80.
                        decimal percentualelordo = (100 + tassoiva);
                        p.Lordo = (p.Imponibile * percentualelordo) / nPezzi;
                        p.CodRifFornitore = Utilities.TryParse(o.RifFornitoreDetail, "");
                        // Rows with a short-delivery suffix are due 48 hours after the import,
                        // with DataRit set to the import time.
                        if (data_di_scadenza)
                        {
                            p.DataSca = _ordine.DataImport.Value.AddHours(48);
                            p.DataRit = _ordine.DataImport;
                        }
                        else
                        { 
                            try
                            {
                                string disponibilita = Utilities.TryParse(o.available_now, "").ToUpper();
                                // The availability text decides the date: ready stock means 48
                                // hours, an empty or "check availability" text means 30 days, and
                                // any other text is parsed for a day count.
                                if (disponibilita.ToUpper().Equals("IN PRONTA CONSEGNA") || disponibilita.ToUpper().Equals("PRONTA CONSEGNA"))
                                {
                                    p.DataSca = _ordine.DataImport.Value.AddHours(48);
                                    p.DataRit = _ordine.DataImport;
                                }
                                else if (disponibilita.ToUpper().Equals("") || 
                                    disponibilita.ToUpper().Equals("VERIFICARE DISPONIBILITA'") || 
                                    disponibilita.ToUpper().Equals("VERIFICARE DISPONIBILITÀ"))
                                {
                                    p.DataSca = _ordine.DataImport.Value.AddDays(30);
                                }
                                else
                                {
                                    // For example, "DISPONIBILE IN 3-5 GIORNI" is reduced to " 3-5
                                    // ", then "3/5", and the first number gives 3 days. A lone "7"
                                    // gives 7 days.
                                    int pos = disponibilita.IndexOf("DISPONIBILE IN");
                                    disponibilita = disponibilita.Substring(pos);
                                    disponibilita = disponibilita.Replace("DISPONIBILE IN", "");
                                    if (!disponibilita.Equals(""))
                                    {
                                        pos = disponibilita.IndexOf("GIORNI");
                                        disponibilita = disponibilita.Substring(0, pos);
                                        disponibilita = disponibilita.Replace("-", "/");
                                        disponibilita = disponibilita.Trim();
                                        string[] rgxstr = disponibilita.Split(char.Parse("/"));
                                        if (rgxstr.Length > 1)
                                        
                                            p.DataSca = _ordine.DataImport.Value.AddDays(int.Parse(rgxstr[0]));
                                        
                                        else
                                            p.DataSca = _ordine.DataImport.Value.AddDays(int.Parse(disponibilita));
                                       
                                    }
                                }
                            }
                            catch(Exception )
                            {
                                // Any failure to parse, including a text without "DISPONIBILE IN"
                                // or "GIORNI", falls back to 30 days. When the flag is set, the
                                // date is left empty instead.
                                if (!_OrderDiscount)
                                  p.DataSca = _ordine.DataImport.Value.AddDays(30); 
                            }

                        }
                        // A row without a delivery date fails the whole order, with the reference
                        // in the inner exception.
                        if (p.DataSca == null)
                            throw new Exception("Non è stato possibile identificare la data di consegna", new SystemException("per il prodotto: " + riferimento));
                        if (_ordine.DataSca< p.DataSca)
                            _ordine.DataSca = p.DataSca;
                        p.FlgOrdineOnline = 1;
                        _prodottiOrdine.Add(p);
                    }
                }
                return ret;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Returns the id of the first customer with exactly this email, or 0 when none matches.
        /// </summary>
        private int EstraiIdCliente(string email)
        {
            int ret = 0;
            try
            {
                using (GSDataModel gsc = new GSDataModel())
                {
                    var res = gsc.Cliente.Where(c => c.email == email).FirstOrDefault();
                    if (res == null)
                        return ret;
                    ret = res.idCliente;
                }
                return ret;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Returns whether an order with this number already exists for the current document type
        /// and numbering group, so the same web id can exist in other groups.
        /// </summary>
        private bool ControllaPresenzaOrdine(long idOrdine)
        {
            try
            {
                using (GSDataModel gsc = new GSDataModel())
                {
                    var res = gsc.Ordine.Where(c => c.numero == idOrdine && c.tipologia == IdTipoDoc && c.IdNumDoc == IDNumerazioneDoc).FirstOrDefault();
                    return res != null;
                }
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Matches a payment type by exact name and creates it when missing, so each new payment
        /// name from the web adds a row.
        /// </summary>
        private int EstraiIDPagamento(string descrizione)
        {
            int ret = 0;
            string des = descrizione;
            try
            {
                using (GSDataModel gsc = new GSDataModel())
                {

                    var res = gsc.TipoPagamento.Where(c => c.nome == des).FirstOrDefault();
                    if (res == null)
                    {
                        res = new TipoPagamento() { nome = des };
                        gsc.TipoPagamento.Add(res);
                        gsc.SaveChanges();
                    }
                    ret = res.idTipoPagamento;
                }
                return ret;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Matches a carrier by exact name and creates it, not as default, when missing.
        /// </summary>
        private int EstraiIDVettore(string nome)
        {
            int ret = 0;
            try
            {
                using (GSDataModel gsc = new GSDataModel())
                {
                    var res = gsc.Vettore.Where(c => c.nome == nome).FirstOrDefault();
                    if (res == null)
                    {
                        res = new Vettore() { nome = nome, predefinito = false };
                        gsc.Vettore.Add(res);
                        gsc.SaveChanges();
                    }
                    ret = res.idVettore;
                }
                return ret;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Matches a unit by symbol and creates it with the given description when missing.
        /// </summary>
        private short EstraiIDUnitaMinura(string sigla, string Descrizione)
        {
            short ret = 0;
            try
            {
                using (GSDataModel gsc = new GSDataModel())
                {
                    var res = gsc.Misura.Where(c => c.sigla == sigla).FirstOrDefault();
                    if (res == null)
                    {
                        res = new Misura() { sigla = sigla, descrizione = Descrizione };
                        gsc.Misura.Add(res);
                        gsc.SaveChanges();
                    }
                    ret = res.IdMisura;
                }
                return ret;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Finds a product by name and producer, or by name alone when the producer is 0. It
        /// creates the product when missing; an existing one gets the new price, tax and supplier
        /// code. It also makes sure a language row exists for the current order's shop and
        /// language.
        /// </summary>
        private long EstraiIDProdottoPerNome(Prodotto Prod)
        {
            long idret = 0;
            int? idProduttore;
            // A producer of 0 is stored as no producer on a new product.
            idProduttore = Prod.idProduttore == 0 ? (int?)null : Prod.idProduttore;
            try
            {
                using (GSDataModel gsc = new GSDataModel())
                {
                    var resprod = gsc.Prodotto.Where(c => c.nome == Prod.nome && (c.idProduttore == Prod.idProduttore || Prod.idProduttore == 0)).FirstOrDefault();
                    if (resprod == null)
                    {
                        resprod = new Prodotto();
                        resprod.nome = Prod.nome;
                        resprod.riferimento = Prod.riferimento;
 
                        resprod.CodRifFornitore = Prod.CodRifFornitore;
                        resprod.idMisura = IdUnitaMisuraQTA;
                        resprod.tipologia = Prod.tipologia;
                        resprod.idIva = Prod.idIva;
                        resprod.attivo = true;
                        resprod.prezzo = Prod.prezzo;                       
                        resprod.idProduttore = idProduttore;
                        gsc.Prodotto.Add(resprod);
                        gsc.SaveChanges();
                    }
                    else
                    {
                        // An existing product is updated from every order row that matches it, so
                        // the last imported price and tax win.
                        resprod.prezzo = Prod.prezzo;
                        resprod.idIva = Prod.idIva;
                        resprod.CodRifFornitore = Prod.CodRifFornitore;
                        gsc.SaveChanges();
                    }

                    idret = resprod.idProdotto;
                    // One name row per product, shop and language. It is created once with the
                    // current name and not updated afterwards.
                    var respl = gsc.WPS_product_lang.Where(c => c.id_product == idret && c.id_shop == _ordine.id_shop && c.id_lang == _ordine.idLang).FirstOrDefault();
                    if (respl == null)
                    {
                        respl = new WPS_product_lang();
                        respl.name = Prod.nome;
                        // byte.Parse throws OverflowException for a language id above 255.
                        respl.id_lang = byte.Parse(_ordine.idLang.ToString());
                        respl.id_shop = _ordine.id_shop;
                        respl.id_product = idret;
                        gsc.WPS_product_lang.Add(respl);
                        gsc.SaveChanges();
                    }



                }
                return idret;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Returns the local shop key for a web shop id. ShopId is 0 when the method returns false.
        /// </summary>
        private bool EstraiKeyShopPerIdWeb(int WEBShopId, out byte ShopId)
        {
            bool ret = false;
            ShopId = 0;
            try
            {
                using (GSDataModel gsc = new GSDataModel())
                {
                    var resprod = gsc.WPS_shop.Where(c => c.WPS_id_shop == WEBShopId).FirstOrDefault();
                    if (resprod != null)
                    {
                        ShopId = resprod.id_shop;
                        ret = true;
                    }
                }
                return ret;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// With no attribute id, matches the product by its web product id. Otherwise it matches
        /// the combination by web product and attribute ids and returns both local keys. Outputs
        /// are 0 when nothing matches.
        /// </summary>
        private bool EstraiKeyProdottoPerIdWeb(Int64 WEBproductId, Int64 WEBAttributeId, out long idProdotto, out int IdAttributo)
        {
            bool ret = false;
            idProdotto = 0;
            IdAttributo = 0;
            try
            {
                using (GSDataModel gsc = new GSDataModel())
                {
                    if (WEBAttributeId == 0)
                    {
                        var resprod = gsc.Prodotto.Where(c => c.WPS_id_product == WEBproductId).FirstOrDefault();
                        if (resprod != null)
                        {
                            idProdotto = resprod.idProdotto;
                            ret = true;
                        }
                    }
                    else
                    {
                        var resprodattr = gsc.WPS_product_attribute.Where(c => c.WPS_id_product == WEBproductId && c.WPS_id_product_attribute == WEBAttributeId).FirstOrDefault();
                        if (resprodattr != null)
                        {
                            idProdotto = resprodattr.id_product;
                            IdAttributo = resprodattr.id_product_attribute;
                            ret = true;
                        }
                    }
                }
                return ret;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Finds a product by name alone and creates it with the given reference, tax and type when
        /// missing. An existing product is not updated. Like the overload above, it adds the
        /// language row for the current order's shop and language.
        /// </summary>
        private long EstraiIDProdottoPerNome(string Riferimento,string nome, int IdIva,byte IdTipo)
        {
            long idret = 0; 
            try
            {
                using (GSDataModel gsc = new GSDataModel())
                {
                    var resprod = gsc.Prodotto.Where(c => c.nome == nome).FirstOrDefault();
                    if (resprod == null)
                    {
                        resprod = new Prodotto();
                        resprod.nome = nome;
                        resprod.riferimento = Riferimento;
                        resprod.idMisura = IdUnitaMisuraQTA;
                        resprod.tipologia = IdTipo;
                        resprod.idIva = IdIva;
                        resprod.attivo = true;
                        gsc.Prodotto.Add(resprod);
                        gsc.SaveChanges();
                    }

                    idret = resprod.idProdotto;
                    var respl = gsc.WPS_product_lang.Where(c => c.id_product == idret && c.id_shop == _ordine.id_shop && c.id_lang == _ordine.idLang).FirstOrDefault();
                    if (respl == null)
                    {
                        respl = new WPS_product_lang();
                        respl.name = nome;
                        respl.id_lang = byte.Parse(_ordine.idLang.ToString());
                        respl.id_shop = _ordine.id_shop;
                        respl.id_product = idret; 
                        gsc.WPS_product_lang.Add(respl);
                        gsc.SaveChanges();
                    }



                }
                return idret;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Matches a tax rate by value alone; the name is used only when the rate has to be
        /// created. So "Esente IVA" and "Esente Iva" both resolve to the same rate-0 row.
        /// </summary>
        private int EstraiIDIva(decimal tasso, string pnome)
        {
            int ret = 0;
            try
            {
                using (GSDataModel gsc = new GSDataModel())
                {
                    var res = gsc.Iva.Where(c => c.tasso == tasso).FirstOrDefault();
                    if (res == null)
                    {
                        res = new Iva() { tasso = tasso, nome = pnome };
                        gsc.Iva.Add(res);
                        gsc.SaveChanges();
                    }
                    ret = res.idIva;
                }
                return ret;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Finds the numbering group named NumerazioneDoc for IdTipoDoc and creates it when
        /// missing. NumerazioneDoc must be set for the current order first.
        /// </summary>
        private short EstraiIDNumerazioneDocumenti()
        {
            short ret = 0;
            try
            {
                using (GSDataModel gsc = new GSDataModel())
                {
                    var res = gsc.Bas_NumerazioneDocumenti.Where(c => c.NameNumDoc == NumerazioneDoc && c.IdTipoDoc == IdTipoDoc).FirstOrDefault();
                    if (res == null)
                    {
                        res = new Bas_NumerazioneDocumenti() { IdTipoDoc = IdTipoDoc, NameNumDoc = NumerazioneDoc };
                        gsc.Bas_NumerazioneDocumenti.Add(res);
                        gsc.SaveChanges();
                    }
                    ret = res.IdNumDoc;
                }
                return ret;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Matches a nation by iso code and creates it with the given description when missing.
        /// </summary>
        private short EstraiIDNazione(string isocode, string descrizione)
        {
            short ret = 0;
                  

            try
            {
                using (var gsc = new GSDataModel())
                {
                    var res = gsc.Bas_Nazioni.Where(c => c.SiglaNazione == isocode).FirstOrDefault();
                    if (res == null)
                    {
                        res = new Bas_Nazioni() { DesNazione = descrizione, SiglaNazione = isocode };
                        gsc.Bas_Nazioni.Add(res);
                        gsc.SaveChanges();
                    }
                    ret = res.IdNazione;
                }

                return ret;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Returns 0 without a lookup when name or postal code is null. For nation id 1, a province
        /// of 0 also returns 0, and a match needs name, province, postal code and nation. For other
        /// nations, name and nation are enough. A missing city is created with the values given.
        /// </summary>
        private int EstraiIDComune(Comune com)
        {
            int ret = 0;            
            try
            {
                if (com.Nome == null || com.CAP == null)
                {
                    return 0;
                }
                using (var gsc = new GSDataModel())
                {
                    Comune res;
                    if (com.idNazione ==  1)
                    {
                        if (com.IDProvincia == 0)
                            return 0;
                        res = gsc.Comune.Where(c => c.Nome == com.Nome && c.IDProvincia == com.IDProvincia && c.CAP == com.CAP && c.idNazione == com.idNazione).FirstOrDefault();
                    }
                    else
                    {
                        res = gsc.Comune.Where(c => c.Nome == com.Nome && c.idNazione == com.idNazione).FirstOrDefault();
                    }
                    if (res == null)
                    {
                        // A province of 0 is stored as no province.
                        res = new Comune() { Nome = com.Nome, CAP = com.CAP, IDProvincia = com.IDProvincia == 0 ? (int?)null : com.IDProvincia, idNazione = com.idNazione, Attivo = true };
                        gsc.Comune.Add(res);
                        gsc.SaveChanges();
                    }
                    ret = res.IDComune;
                }
                return ret;
            }
            catch (Exception)
            {
                throw;
            }
        }
        

        /// <summary>
        /// Returns null for an empty symbol. An unknown symbol creates a province that uses the
        /// symbol as its name too.
        /// </summary>
        private int? EstraiIDProvincia(string sigla)
        {
            try
            {
                int ret = 0;
                if (Utilities.TryParse(sigla, "") == "")
                    return null;
                using (var gsc = new GSDataModel())
                {
                    var res = gsc.Provincia.Where(c => c.Sigla == sigla).FirstOrDefault();
                    if (res == null)
                    {
                        res = new Provincia() { Sigla = sigla, Nome = sigla };
                        gsc.Provincia.Add(res);
                        gsc.SaveChanges();
                    }
                    ret = res.IDProvincia;
                }
                return ret;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Reads the connection setting as two ';'-separated parts, each "name=value": the first
        /// value is the base address and the second the key. For example, a base ending in "shop"
        /// becomes "shop/modules/wbgsprestashop", and one already containing "modules" only gets
        /// the folder name.
        /// </summary>
        private void getConnectionToPrestaShop()
        {
            using (var gsc = new GSDataModel())
            {
                var dbconn = gsc.Impostazioni.Where(f => f.chiave == "CONNWEBOPP").Select(f => f.valore).FirstOrDefault();
                string[] conn = dbconn.Split(new char[] { ';' });

                _rundalKey = conn[1].Split(new char[] { '=' })[1];
                _urlwebservice = conn[0].Split(new char[] { '=' })[1];
                if(_urlwebservice.IndexOf("modules") == -1)
                {
                    _urlwebservice = _urlwebservice + (_urlwebservice.EndsWith("/") ? "" : "/") + "modules";
                }
                _urlwebservice = _urlwebservice + (_urlwebservice.EndsWith("/") ? "" : "/") + FolderModuloPrestashop;
            }
        }

        /// <summary>
        /// Runs the catalogue sync in a fixed order: languages, order states, shops, producers,
        /// categories, attributes, products, combinations, stock and category links. Later lists
        /// refer to earlier ones. With solonuovi, each list resumes from the offset saved by
        /// SetLimit and saves its new offset after each page.
        /// </summary>
        public void Sincronizza(bool solonuovi)
        {
            getConnectionToPrestaShop();
            // The stop flag is cleared before the running check, so a call made while another run
            // is active also clears a stop already requested for that run.
            _StopElaborazione = false;
            if (this._ElaborazioneInCorso)
                return;
            try
            {
                _ElaborazioneInCorso = true;
                using (Sincronizza s = new Sincronizza(_rundalKey, _urlwebservice))
                {
                    if (s.GetVersione() != _Versione)
                        throw new Exception("###Mancata corrispondenza con il modulo prestashop installato!");
                    // Status messages from the Sincronizza helper are relayed to UpdateStatusText.
                    s.UpdateStatus += new Action<string>(Sic_UpdateStatus);
                    
                    if (UpdateStatusText != null)
                        UpdateStatusText("Aggiornamento lingue...");
                    s.Importa_Lingue();
                    if (_StopElaborazione)
                        return;
                    if (UpdateStatusText != null)
                        UpdateStatusText("Aggiornamento stato ordini...");
                    ElaboraStatusOrdini();
                    ElaboraStatusOrdini_Lang();
                    if (_StopElaborazione)
                        return;
                    if (UpdateStatusText != null)
                        UpdateStatusText("Aggiornamento shop...");
                    s.Importa_Shop("");
                    if (_StopElaborazione)
                        return;
                    
                    // Paging pattern repeated for each list. CountOccorrenze sets RecordTotali,
                    // pages are read from ncorso in steps of RecordPerPagina, and the saved offset
                    // never exceeds the total. For example, 250 records with 100 per page and
                    // offset 0 read pages at 0, 100 and 200, and save 100, 200 and 250.
                    s.CountOccorrenze(Enum.IndiceLista.Produttori);//Produttori
                    int ncorso = 0;
                    s.cindex = 0;
                    if (solonuovi)
                    {
                        ncorso = s.GetLimit(Enum.IndiceLista.Produttori);
                    }
                    while (ncorso < s.RecordTotali)
                    {
                        s.ImportaProduttori("", ncorso);
                        ncorso += s.RecordPerPagina;
                        if (solonuovi)
                            s.SetLimit(Enum.IndiceLista.Produttori, Math.Min(ncorso, s.RecordTotali).ToString());
                        if (_StopElaborazione)
                            return;
                    }

                    s.CountOccorrenze(Enum.IndiceLista.Category);//category
                    ncorso = 0;
                    s.cindex = 0;
                    if (solonuovi)
                    {
                        ncorso = s.GetLimit(Enum.IndiceLista.Category);
                    }
                    while (ncorso < s.RecordTotali)
                    {
                        s.Importa_category("", ncorso);
                        ncorso += s.RecordPerPagina;
                        if (solonuovi)
                            s.SetLimit(Enum.IndiceLista.Category, Math.Min(ncorso, s.RecordTotali).ToString());
                        if (_StopElaborazione)
                            return;
                    }

                    s.CountOccorrenze(Enum.IndiceLista.Category_group);//category group
                    s.cindex = 0;
                    ncorso = 0;
                    if (solonuovi)
                    {
                        ncorso = s.GetLimit(Enum.IndiceLista.Category_group);
                    }
                    while (ncorso < s.RecordTotali)
                    {
                        s.Importa_category_group(ncorso);
                        ncorso += s.RecordPerPagina;
                        if (solonuovi)
                            s.SetLimit(Enum.IndiceLista.Category_group, Math.Min(ncorso, s.RecordTotali).ToString());
                        if (_StopElaborazione)
                            return;
                    }

                    s.CountOccorrenze(Enum.IndiceLista.Category_shop);
                    s.cindex = 0;
                    ncorso = 0;
                    if (solonuovi)
                    {
                        ncorso = s.GetLimit(Enum.IndiceLista.Category_shop);
                    }
                    while (ncorso < s.RecordTotali)
                    {
                        s.Importa_category_shop(ncorso);
                        ncorso += s.RecordPerPagina;
                        if (solonuovi)
                            s.SetLimit(Enum.IndiceLista.Category_shop, Math.Min(ncorso, s.RecordTotali).ToString());
                        if (_StopElaborazione)
                            return;
                    }

                    s.CountOccorrenze(Enum.IndiceLista.Category_lang);
                    s.cindex = 0;
                    ncorso = 0;
                    if (solonuovi)
                    {
                        ncorso = s.GetLimit(Enum.IndiceLista.Category_lang);
                    }
                    while (ncorso < s.RecordTotali)
                    {
                        s.Importa_category_lang(ncorso);
                        ncorso += s.RecordPerPagina;
                        if (solonuovi)
                            s.SetLimit(Enum.IndiceLista.Category_lang, Math.Min(ncorso, s.RecordTotali).ToString());
                        if (_StopElaborazione)
                            return;
                    }

                    s.CountOccorrenze(Enum.IndiceLista.Attribute_group);
                    ncorso = 0;
                    s.cindex = 0;
                    if (solonuovi)
                    {
                        ncorso = s.GetLimit(Enum.IndiceLista.Attribute_group);
                    }
                    while (ncorso < s.RecordTotali)
                    {
                        // From this list on, the stop flag is checked before each page rather than
                        // after it.
                        if (_StopElaborazione)
                            return;
                        s.Importa_Attribute_group(ncorso);
                        ncorso += s.RecordPerPagina;
                        if (solonuovi)
                            s.SetLimit(Enum.IndiceLista.Attribute_group, Math.Min(ncorso, s.RecordTotali).ToString());
                    }

                    s.CountOccorrenze(Enum.IndiceLista.Attribute_group_lang);
                    ncorso = 0;
                    s.cindex = 0;
                    if (solonuovi)
                    {
                        ncorso = s.GetLimit(Enum.IndiceLista.Attribute_group_lang);
                    }
                    while (ncorso < s.RecordTotali)
                    {
                        if (_StopElaborazione)
                            return;
                        s.Importa_Attribute_group_lang(ncorso);
                        ncorso += s.RecordPerPagina;
                        if (solonuovi)
                            s.SetLimit(Enum.IndiceLista.Attribute_group_lang, Math.Min(ncorso, s.RecordTotali).ToString());
                    }

                    s.CountOccorrenze(Enum.IndiceLista.Attribute_group_shop);
                    ncorso = 0;
                    s.cindex = 0;
                    if (solonuovi)
                    {
                        ncorso = s.GetLimit(Enum.IndiceLista.Attribute_group_shop);
                    }
                    while (ncorso < s.RecordTotali)
                    {
                        if (_StopElaborazione)
                            return;
                        s.Importa_Attribute_group_shop(ncorso);
                        ncorso += s.RecordPerPagina;
                        if (solonuovi)
                            s.SetLimit(Enum.IndiceLista.Attribute_group_shop, Math.Min(ncorso, s.RecordTotali).ToString());
                    }
                    s.CountOccorrenze(Enum.IndiceLista.Attribute);
                    ncorso = 0;
                    s.cindex = 0;
                    if (solonuovi)
                    {
                        ncorso = s.GetLimit(Enum.IndiceLista.Attribute);
                    }
                    while (ncorso < s.RecordTotali)
                    {
                        if (_StopElaborazione)
                            return;
                        s.Importa_Attribute(ncorso);
                        ncorso += s.RecordPerPagina;
                        if (solonuovi)
                            s.SetLimit(Enum.IndiceLista.Attribute, Math.Min(ncorso, s.RecordTotali).ToString());
                    }
                    s.CountOccorrenze(Enum.IndiceLista.Attribute_lang);
                    ncorso = 0;
                    s.cindex = 0;
                    if (solonuovi)
                    {
                        ncorso = s.GetLimit(Enum.IndiceLista.Attribute_lang);
                    }
                    while (ncorso < s.RecordTotali)
                    {
                        if (_StopElaborazione)
                            return;
                        s.Importa_Attribute_lang(ncorso);
                        ncorso += s.RecordPerPagina;
                        if (solonuovi)
                            s.SetLimit(Enum.IndiceLista.Attribute_lang, Math.Min(ncorso, s.RecordTotali).ToString());
                    }
                    s.CountOccorrenze(Enum.IndiceLista.Attribute_shop);
                    ncorso = 0;
                    s.cindex = 0;
                    if (solonuovi)
                    {
                        ncorso = s.GetLimit(Enum.IndiceLista.Attribute_shop);
                    }
                    while (ncorso < s.RecordTotali)
                    {
                        if (_StopElaborazione)
                            return;
                        s.Importa_Attribute_shop(ncorso);
                        ncorso += s.RecordPerPagina;
                        if (solonuovi)
                            s.SetLimit(Enum.IndiceLista.Attribute_shop, Math.Min(ncorso, s.RecordTotali).ToString());
                    }
                    s.CountOccorrenze(Enum.IndiceLista.Product);
                    ncorso = 0;
                    s.cindex = 0;
                    if (solonuovi)
                    {
                        ncorso = s.GetLimit(Enum.IndiceLista.Product);
                    }
                    while (ncorso < s.RecordTotali)
                    {

                        if (_StopElaborazione)
                            return;
                        s.ImportaProduct("", ncorso);
                        ncorso += s.RecordPerPagina;
                        if (solonuovi)
                            s.SetLimit(Enum.IndiceLista.Product, Math.Min(ncorso, s.RecordTotali).ToString());
                    }
                    s.CountOccorrenze(Enum.IndiceLista.Product_lang);
                    ncorso = 0;
                    s.cindex = 0;
                    if (solonuovi)
                    {
                        ncorso = s.GetLimit(Enum.IndiceLista.Product_lang);
                    }
                    while (ncorso < s.RecordTotali)
                    {
                        if (_StopElaborazione)
                            return;
                        s.ImportaProduct_lang(ncorso, "");
                        ncorso += s.RecordPerPagina;
                        if (solonuovi)
                            s.SetLimit(Enum.IndiceLista.Product_lang, Math.Min(ncorso, s.RecordTotali).ToString());
                    }
                    s.CountOccorrenze(Enum.IndiceLista.Product_attribute);
                    ncorso = 0;
                    s.cindex = 0;
                    if (solonuovi)
                    {
                        ncorso = s.GetLimit(Enum.IndiceLista.Product_attribute);
                    }
                    while (ncorso < s.RecordTotali)
                    {
                        if (_StopElaborazione)
                            return;
                        s.ImportaProduct_attribute("", ncorso);
                        ncorso += s.RecordPerPagina;
                        if (solonuovi)
                            s.SetLimit(Enum.IndiceLista.Product_attribute, Math.Min(ncorso, s.RecordTotali).ToString());
                    }

                    s.CountOccorrenze(Enum.IndiceLista.Product_attribute_combination);
                    ncorso = 0;
                    s.cindex = 0;
                    if (solonuovi)
                    {
                        ncorso = s.GetLimit(Enum.IndiceLista.Product_attribute_combination);
                    }
                    while (ncorso < s.RecordTotali)
                    {
                        if (_StopElaborazione)
                            return;
                        s.ImportaProduct_attribute_combination(ncorso);
                        ncorso += s.RecordPerPagina;
                        if (solonuovi)
                            s.SetLimit(Enum.IndiceLista.Product_attribute_combination, Math.Min(ncorso, s.RecordTotali).ToString());
                    }

                    // Local stock is reset before the stock pages are imported; only the new
                    // pages are read when only new records are asked for, so it is kept then.
                    if (!solonuovi)
                        s.Reset_stock_available();
                    s.CountOccorrenze(Enum.IndiceLista.Stock_available);
                    ncorso = 0;
                    s.cindex = 0;
                    if (solonuovi)
                    {
                        ncorso = s.GetLimit(Enum.IndiceLista.Stock_available);
                    }
                    while (ncorso < s.RecordTotali)
                    {
                        if (_StopElaborazione)
                            return;
                        s.Importa_stock_available(ncorso);
                        ncorso += s.RecordPerPagina;
                        if (solonuovi)
                            s.SetLimit(Enum.IndiceLista.Stock_available, Math.Min(ncorso, s.RecordTotali).ToString());
                    }
                    s.CountOccorrenze(Enum.IndiceLista.Category_product);
                    ncorso = 0;
                    s.cindex = 0;
                    if (solonuovi)
                    {
                        ncorso = s.GetLimit(Enum.IndiceLista.Category_product);
                    }
                    while (ncorso < s.RecordTotali)
                    {
                        if (_StopElaborazione)
                            return;
                        s.Importa_category_product(ncorso);
                        ncorso += s.RecordPerPagina;
                        if (solonuovi)
                            s.SetLimit(Enum.IndiceLista.Category_product, Math.Min(ncorso, s.RecordTotali).ToString());
                    }
                    // Returning inside the using block still disposes the helper and runs the
                    // finally below.
                    return;
                } 
            }
            finally
            {
                // "Aggiornamento completato." is sent even after a stop, a version mismatch or an
                // exception.
                if (UpdateStatusText != null)
                    UpdateStatusText("Aggiornamento completato.");
                _ElaborazioneInCorso = false;
            }
            
        }

        /// <summary>
        /// Forwards one status message from the Sincronizza helper to this class's listeners.
        /// </summary>
        void Sic_UpdateStatus(string obj)
        {
            if (UpdateStatusText != null)
                UpdateStatusText(obj);
        }

        /// <summary>
        /// Resets local stock and reloads every stock page from the start. This path does not check
        /// or set the running flag and does not read the stop flag.
        /// </summary>
        public void SincronizzaMagazzino()
        {
            getConnectionToPrestaShop();
            try
            {
                using (Sincronizza s = new Sincronizza(_rundalKey, _urlwebservice))
                {
                    if (UpdateStatusText != null)
                        UpdateStatusText("Aggiornamento magazzino...");
                    s.Reset_stock_available();
                    s.CountOccorrenze(Enum.IndiceLista.Stock_available);
                    int ncorso = 0;
                    s.cindex = 0;                    
                    while (ncorso < s.RecordTotali)
                    {
                        s.Importa_stock_available(ncorso);
                        ncorso += s.RecordPerPagina;                        
                    }
                }
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Passes a single stock movement to Sincronizza.SincronizzaMovimento after reading the
        /// connection. It does not check the running flag.
        /// </summary>
        public void SincronizzaMovimento(int idmovimento, string idproduct, string idproductattribute, string idshop, string idshopgroup, string quantity,string segno)
        {
            getConnectionToPrestaShop();
            try
            {
                using (Sincronizza s = new Sincronizza(_rundalKey, _urlwebservice))
                {
                    if (UpdateStatusText != null)
                        UpdateStatusText("Sincronizzazione movimenti magazzino in corso...");
                    s.SincronizzaMovimento(idmovimento, idproduct, idproductattribute, idshop, idshopgroup, quantity, segno);
                }
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Asks a running Import or Sincronizza to end at its next check. Work already saved is
        /// kept.
        /// </summary>
        void IImportPrestaShop.StopElaborazione()
        {
            _StopElaborazione = true;
        }

        /// <summary>
        /// Unix time in whole seconds: both tick counts are in UTC, and the long division drops the
        /// fraction before the value becomes a double. For example, 1970-01-01 00:01:40 UTC gives
        /// 100.
        /// </summary>
        private double ConvertToTimestamp(DateTime value)
        {
            return (value.ToUniversalTime().Ticks - new DateTimeOffset(1970, 1, 1, 0, 0, 0, TimeSpan.Zero).Ticks) / TimeSpan.TicksPerSecond;

        }

        /// <summary>
        /// Puts the key into the given object and posts it as JSON to updateorder.php. The response
        /// is not read.
        /// </summary>
        public void UpdateStatoOrdine(WebUpdateOrder prop)
        {
            getConnectionToPrestaShop();
            prop.hjdbc = _rundalKey;
            var client = new RestClient(_urlwebservice + "/updateorder.php"); 
            var request = new RestRequest(Method.POST);
            request.AddJsonBody(prop);
            client.Post(request);
        }
        /// <summary>
        /// Posts only the key, as JSON, to checkflgimport.php; Import calls it after the version
        /// check and before any order list is read. The response is not read.
        /// </summary>
        public void CheckFlgImport()
        {
            getConnectionToPrestaShop();
            var o = new WebBaseCall() { hjdbc = _rundalKey };
            var client = new RestClient(_urlwebservice + "/checkflgimport.php"); 
            var request = new RestRequest(Method.POST);
            request.AddJsonBody(o);
            client.Post(request);
        }
    }
}
