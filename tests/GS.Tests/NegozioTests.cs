/*
 * Drives the shop plug-in end to end against a local HTTP shop server. Each test builds a Negozio,
 * which makes a fresh company database, starts the server on a free port over a JSON copy of the
 * shipped data set, and stores the shop address and key in the CONNWEBOPP setting. The plug-in
 * then imports orders or syncs the catalogue into the company database, and the tests read both
 * the database and the shop's JSON file to check the result. Cambia edits that file between
 * plug-in runs to change what the shop serves, and disposing the Negozio kills the server process.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using GestionaleSempliceDataModels;
using GSPInterface.ImportPrestaShop;
using Newtonsoft.Json.Linq;
using PlugingImportPrestaShop;
using Xunit;

// The tests of one run share CurrentSession's company database name: one class at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace GS.Tests
{
    /// <summary>
    /// A company database made anew from the scripts and a shop of its own: the stand-in of stubs/Shop
    /// on a free port with a fresh copy of its data set, which CONNWEBOPP points at.
    /// </summary>
    public sealed class Negozio : IDisposable
    {
        /// <summary>
        /// The company database name; its .mdf is deleted so each Negozio starts from the scripts.
        /// </summary>
        public const string Azienda = "GSPTestNegozio";
        /// <summary>
        /// One fixed temp path, so only one Negozio can be live at a time; parallel runs are off
        /// for the assembly.
        /// </summary>
        public readonly string Dati = Path.Combine(Path.GetTempPath(), "GSPTestNegozio.json");
        /// <summary>
        /// The shop server process, killed in Dispose.
        /// </summary>
        private readonly Process _negozio;

        /// <summary>
        /// The default key is the one the shop accepts; the wrong-key test passes another, and the
        /// plug-in's requests are then refused.
        /// </summary>
        public Negozio(string chiave = "chiave-negozio-locale")
        {
            string cartella = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar);
            File.Delete(Path.Combine(cartella, "Database", Azienda + ".mdf"));
            // Set before the database is validated, and kept for every GSDataModel the test opens
            // afterwards.
            CurrentSession.CurrentDBName = Azienda;
            License.Script.ValidaDatabase(cartella, Azienda, 1, "Aggiornamento", CurrentSession.DbConnection, CurrentSession.DbMasterConnection);
            GSBLL.AutoMapperInitialize.Initialize();

            // Walks up from the output folder until a parent holds stubs/Shop; that folder must
            // exist somewhere above the output directory.
            string stubs = cartella;
            while (!Directory.Exists(Path.Combine(stubs, "stubs", "Shop")))
                stubs = Path.GetDirectoryName(stubs);
            // Overwrites the data copy, so the shop starts from the shipped data set with each
            // Negozio.
            File.Copy(Path.Combine(stubs, "stubs", "Shop", "negozio.json"), Dati, true);
            // Binding to port 0 lets the OS pick a free port; the listener is stopped at once so
            // the shop process can bind it.
            var libera = new TcpListener(IPAddress.Loopback, 0);
            libera.Start();
            int porta = ((IPEndPoint)libera.LocalEndpoint).Port;
            libera.Stop();
            // The server gets the port and the data file path as arguments, and serves the same
            // file that Contenuto reads and Cambia writes.
            _negozio = Process.Start(new ProcessStartInfo("python3", $"\"{Path.Combine(stubs, "stubs", "Shop", "shop.py")}\" {porta} \"{Dati}\"") { UseShellExecute = false });
            // Polls up to 50 times at 100 ms, about five seconds in all, until the server accepts
            // a connection.
            for (int i = 0; i < 50; i++)
            {
                try { using (new TcpClient("127.0.0.1", porta)) break; }
                catch (SocketException) { Thread.Sleep(100); }
            }
            using (var db = new GSDataModel())
            {
                // One string holds both values: urlsite gives the shop base address, rundal the
                // key.
                db.Impostazioni.Add(new Impostazioni { chiave = "CONNWEBOPP", valore = $"urlsite=http://127.0.0.1:{porta};rundal={chiave}" });
                db.SaveChanges();
            }
        }

        /// <summary>The shop's data as it stands now.</summary>
        public JObject Contenuto() => JObject.Parse(File.ReadAllText(Dati));

        /// <summary>
        /// Reads the file, lets the caller change the parsed object, and writes it back so the shop
        /// serves the change to the plug-in's next run.
        /// </summary>
        public void Cambia(Action<JObject> cambio)
        {
            JObject d = Contenuto();
            cambio(d);
            File.WriteAllText(Dati, d.ToString());
        }

        public void Dispose()
        {
            // WaitForExit makes sure the process is gone before the next Negozio starts another on
            // a new port.
            _negozio.Kill();
            _negozio.WaitForExit();
        }
    }

    /// <summary>
    /// The shop plug-in (PlugingImportPrestaShop) as the program drives it: order import and catalogue sync (full and only
    /// the new records); an order's state sent back to the shop is tested from Fattura (GSPrestaShop.Tests).
    /// </summary>
    public class NegozioTests
    {
        [Fact]
        public void Import_brings_the_orders_with_customers_addresses_and_lines_and_marks_them_imported()
        {
            using (var negozio = new Negozio())
            {
                IImportPrestaShop plugin = new PluginImport();
                var storico = new List<Dat_StoricoImport>();
                // The history collected here is where skipped orders and their reason show up.
                plugin.UpdateImportObject += o => storico.Add((Dat_StoricoImport)o);
                plugin.UpdateStatusText += s => { };
                plugin.Import("", new DateTime(2024, 1, 1));

                using (var db = new GSDataModel())
                {
                    // Imported orders carry FlgOrdineOnline 1 and the shop order id in
                    // WPS_IdOrdine; sorted by it, 101 to 103 must be there and 104 must not.
                    var ordini = db.Ordine.Where(o => o.FlgOrdineOnline == 1).OrderBy(o => o.WPS_IdOrdine).ToList();
                    Assert.Equal(new int?[] { 101, 102, 103 }, ordini.Select(o => o.WPS_IdOrdine));
                    Assert.All(ordini, o => Assert.Equal(7, o.tipologia));
                    // The protocol is the shop order id followed by /WEB-IT.
                    Assert.Equal("101/WEB-IT", ordini[0].Protocollo);
                    Assert.Equal(54.90m, ordini[0].totale);
                    Assert.Contains("Consegnare dopo le 18", ordini[0].note);

                    // Amounts come as "20.000000": read as 20 under the Italian culture the program runs in.
                    long id101 = ordini[0].idOrdine, id102 = ordini[1].idOrdine, id103 = ordini[2].idOrdine;
                    // Lines keep the shop's order: the product first, then the courier as a line
                    // of its own.
                    var righe = db.ProdottoOrdine.Where(r => r.idOrdine == id101).OrderBy(r => r.IdProdOrdine).ToList();
                    Assert.Equal(new[] { "T-shirt cotone", "Corriere espresso" }, righe.Select(r => r.nome));
                    Assert.Equal(2m, righe[0].qta);
                    // Two shirts for a taxable amount of 40, that is 20 each.
                    Assert.Equal(40m, righe[0].Imponibile);
                    // The courier amount is rounded to two places before the check, so it may be
                    // stored with more decimals.
                    Assert.Equal(5m, Math.Round(righe[1].Imponibile.Value, 2));

                    var felpa = db.ProdottoOrdine.Where(r => r.idOrdine == id102).OrderBy(r => r.IdProdOrdine).ToList();
                    // A product bought in one combination is named with its attribute appended and
                    // keeps the combination id.
                    Assert.Equal("Felpa con cappuccio - Taglia : M", felpa[0].nome);
                    Assert.True(felpa[0].Id_Product_Attribute > 0);
                    // The discount becomes a line of its own with a negative price.
                    Assert.Equal(-5m, felpa.Single(r => r.nome == "Sconto benvenuto").prezzo);
                    // 10% off 8.00 for three mugs.
                    Assert.Equal(21.60m, db.ProdottoOrdine.First(r => r.idOrdine == id103).Imponibile);

                    // The customer of order 102, found by e-mail; the order must point to that
                    // customer.
                    var bianchi = db.Cliente.Single(c => c.email == "marco.bianchi@clienti.example");
                    Assert.Equal(bianchi.idCliente, ordini[1].idCliente);
                    var indirizzi = db.IndirizzoCliente.Where(i => i.idCliente == bianchi.idCliente).ToList();
                    // Billing and shipping go to two different addresses of the same customer.
                    Assert.Equal("Via Appia 40", indirizzi.Single(i => i.idIndirizzoCliente == ordini[1].idIndirizzoFatturazione).indirizzo);
                    Assert.Equal("Corso Francia 8", indirizzi.Single(i => i.idIndirizzoCliente == ordini[1].idIndirizzoSpedizione).indirizzo);
                    // A new address's city is stored once: the one the import looked up or made.
                    Assert.Equal(db.Comune.Single(c => c.Nome == "Roma" && c.CAP == "00183").IDComune, indirizzi.Single(i => i.idIndirizzoCliente == ordini[1].idIndirizzoFatturazione).idComune);
                }
                // The order without a billing city is reported and left to the shop.
                Assert.Contains(storico, s => s.NumeroOrdine == "104" && s.StatoOrdine == "Comune di fatturazione mancante");
                // In the shop's file 101 to 103 are flagged as imported, while 104 and the last
                // order stay unflagged.
                Assert.Equal(new[] { 1, 1, 1, 0, 0 }, negozio.Contenuto()["ordini"].Select(o => (int)o["importato"]));

                // A second import reports only 104 again and adds no order, so flagged orders are
                // never imported twice.
                storico.Clear();
                plugin.Import("", new DateTime(2024, 1, 1));
                Assert.Equal(new[] { "104" }, storico.Select(s => s.NumeroOrdine));
                using (var db = new GSDataModel())
                    Assert.Equal(3, db.Ordine.Count(o => o.FlgOrdineOnline == 1));
            }
        }

        [Fact]
        public void Import_with_a_key_the_shop_refuses_fails_and_imports_nothing()
        {
            // The shop is started with a key it does not accept.
            using (new Negozio("chiave-sbagliata"))
            {
                // The refused request surfaces from Import as a WebException, and no online order
                // is written.
                Assert.ThrowsAny<WebException>(() => new PluginImport().Import("", new DateTime(2024, 1, 1)));
                using (var db = new GSDataModel())
                    Assert.Equal(0, db.Ordine.Count(o => o.FlgOrdineOnline == 1));
            }
        }

        [Fact]
        public void Sincronizza_brings_the_catalogue_and_a_second_run_updates_it()
        {
            using (var negozio = new Negozio())
            {
                var plugin = new PluginImport();
                // A product without a short description, when it is added and when it is updated.
                negozio.Cambia(d => d["prodotti"].First(p => (int)p["id_product"] == 1)["description_short"] = JValue.CreateNull());
                // The first run adds every product, product 1 without a short description.
                plugin.Sincronizza(false);
                // Price, name and short description of product 4 change, so the second run must
                // update an existing product rather than add one.
                negozio.Cambia(d =>
                {
                    d["prodotti"].First(p => (int)p["id_product"] == 4)["price"] = "13.500000";
                    d["prodotti"].First(p => (int)p["id_product"] == 4)["name"] = "Cappellino estivo";
                    d["prodotti"].First(p => (int)p["id_product"] == 4)["description_short"] = JValue.CreateNull();
                });
                // A second full run; below there must still be exactly four shop products, none
                // doubled.
                plugin.Sincronizza(false);

                using (var db = new GSDataModel())
                {
                    var prodotti = db.Prodotto.Where(p => p.WPS_id_product != null).OrderBy(p => p.WPS_id_product).ToList();
                    Assert.Equal(new long?[] { 1, 2, 3, 4 }, prodotti.Select(p => p.WPS_id_product));
                    // The shop's six-decimal price text is read as 13.5.
                    Assert.Equal(13.5m, prodotti[3].prezzo);
                    long id4 = prodotti[3].idProdotto;
                    // Name and description live in WPS_product_lang, keyed by the local product
                    // id, not by the shop id.
                    Assert.Equal("Cappellino estivo", db.WPS_product_lang.Single(l => l.id_product == id4).name);
                    Assert.Null(db.WPS_product_lang.Single(l => l.id_product == id4).description_short);
                    long id1 = prodotti[0].idProdotto;
                    Assert.Null(db.WPS_product_lang.Single(l => l.id_product == id1).description_short);
                    // Each product keeps its category through the second run.
                    var abbigliamento = db.WPS_category.Single(c => c.WPS_id_category == 3).id_category;
                    // The category is reached through WPS_category, which maps shop category 3 to
                    // its local id.
                    Assert.Equal(abbigliamento, prodotti[0].idCategoria);
                    Assert.Equal("Abbigliamento", db.WPS_category_lang.Single(c => c.id_category == abbigliamento).name);
                    long felpa = prodotti[1].idProdotto;
                    // Two combinations for the sweatshirt, and two combination rows in all, so the
                    // second run added no copies.
                    Assert.Equal(2, db.WPS_product_attribute.Count(a => a.id_product == felpa));
                    Assert.Equal(2, db.WPS_product_attribute_combination.Count());
                    // Six stock rows after two runs: one per shop record, not doubled.
                    Assert.Equal(6, db.WPS_stock_available.Count());
                    // Only manufacturers brought from the shop carry WPS_id_manufacturer; each of
                    // the two must appear once.
                    Assert.Equal(new[] { "Ceramiche Vietresi", "Tessiture Bresciane" }, db.Produttore.Where(p => p.WPS_id_manufacturer != null).Select(p => p.name).OrderBy(n => n));
                }
            }
        }

        [Fact]
        public void Sincronizza_only_new_fetches_the_records_added_since_its_last_run()
        {
            using (var negozio = new Negozio())
            {
                var plugin = new PluginImport();
                // A full run stores no offsets: the first only-new run after it reads every list again.
                plugin.Sincronizza(false);
                // This first only-new run reads every list and stores the offsets that the next
                // one starts from.
                plugin.Sincronizza(true);
                negozio.Cambia(d =>
                {
                    // The new product copies the last one, so it has every field the shop list
                    // returns, with its own id, name and reference.
                    var nuovo = (JObject)d["prodotti"].Last.DeepClone();
                    nuovo["id_product"] = 5;
                    nuovo["name"] = "Sciarpa";
                    nuovo["reference"] = "SCI-01";
                    ((JArray)d["prodotti"]).Add(nuovo);
                });
                // This only-new run must pick up product 5 alone.
                plugin.Sincronizza(true);

                using (var db = new GSDataModel())
                {
                    // Five shop products: the new one added and none of the others doubled.
                    Assert.Equal(5, db.Prodotto.Count(p => p.WPS_id_product != null));
                    Assert.Equal("SCI-01", db.Prodotto.Single(p => p.WPS_id_product == 5).riferimento);
                    // The product list's offset is stored under limit_ plus the enum member's name
                    // and now stands at 5.
                    Assert.Equal("5", db.Impostazioni.Single(i => i.chiave == "limit_" + PlugingImportPrestaShop.Enum.IndiceLista.Product).valore);
                    // One row per shop stock record, read again by the first only-new run and kept by the last.
                    Assert.Equal(6, db.WPS_stock_available.Count());
                }
            }
        }
    }
}
