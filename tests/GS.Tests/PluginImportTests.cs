/*
 * Tests two plug-in paths with no database: CountOccorrenze against a one-shot HttpListener that
 * plays the shop module, and the guard that keeps Import from starting while a run is going.
 * Private fields are set by reflection to put the objects in the state each test needs, so their
 * names must match the plug-in's fields.
 */
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Runtime.Serialization;
using System.Text;
using System.Threading.Tasks;
using System.Web;
using PlugingImportPrestaShop;
using Xunit;
using IndiceLista = PlugingImportPrestaShop.Enum.IndiceLista;

namespace GS.Tests
{
    /// <summary>
    /// The plug-in talks to the shop module's getlista.php; a local listener plays the module.
    /// </summary>
    public class PluginImportTests
    {
        [Fact]
        public void CountOccorrenze_reads_the_count_the_shop_module_gives_for_a_list()
        {
            // Port 0 gets a free port from the OS; it is released at once so the HttpListener can
            // take it.
            var port = new TcpListener(IPAddress.Loopback, 0);
            port.Start();
            string url = "http://127.0.0.1:" + ((IPEndPoint)port.LocalEndpoint).Port + "/modules/wbgsprestashop";
            port.Stop();
            var listener = new HttpListener();
            listener.Prefixes.Add(url + "/");
            listener.Start();
            var module = Task.Run(() =>
            {
                // GetContext blocks until the single request arrives; the task serves only that
                // one and ends, so module.Wait returns.
                var ctx = listener.GetContext();
                var form = HttpUtility.ParseQueryString(new StreamReader(ctx.Request.InputStream).ReadToEnd());
                // List 29 answers the number of records of the list named in gspidlistacount.
                bool ok = ctx.Request.Url.AbsolutePath.EndsWith("/getlista.php") && form["hjdbc"] == "chiave"
                    && form["gspidlista"] == "29" && form["gspidlistacount"] == "21";
                // Any mismatch in path, key or list ids answers 0, so the final check on 1234 also
                // checks the request the plug-in sent.
                byte[] answer = Encoding.UTF8.GetBytes(ok ? "1234" : "0");
                ctx.Response.OutputStream.Write(answer, 0, answer.Length);
                ctx.Response.Close();
            });

            // Built without its constructor, which opens the company database: counting needs only
            // the key and the module address.
            var s = (Sincronizza)FormatterServices.GetUninitializedObject(typeof(Sincronizza));
            // GetField returns null for a field name that does not exist, and SetValue then fails,
            // so these names must match Sincronizza's private fields.
            typeof(Sincronizza).GetField("_rundalKey", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(s, "chiave");
            typeof(Sincronizza).GetField("_urlwebservice", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(s, url);
            // Produttori must be sent as list 21 in gspidlistacount for the module to answer 1234.
            s.CountOccorrenze(IndiceLista.Produttori);
            module.Wait();
            listener.Stop();

            Assert.Equal(1234, s.RecordTotali);
        }

        [Fact]
        public void Import_called_while_a_run_is_going_leaves_it_marked_as_running()
        {
            var plugin = new PluginImport();
            var inCorso = typeof(PluginImport).GetField("_ElaborazioneInCorso", BindingFlags.NonPublic | BindingFlags.Instance);
            // With the flag already set, Import must see a run going; the assert checks that it
            // returns without clearing the flag.
            inCorso.SetValue(plugin, true);
            plugin.Import("", new System.DateTime(2024, 1, 1));
            Assert.True((bool)inCorso.GetValue(plugin));
        }
    }
}
