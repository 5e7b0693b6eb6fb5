// Stand-in for the Zucchetti invoice export plug-in (Plugin\PluginExportFatture.dll, appSettings
// PluginExportFattureZucchetti), a DLL of the accounting software's side that no part holds. It writes
// the DataSet of dbo.Sel_ExportZucchetti (0 customers, 1 documents, 2 taxable and tax per rate) into one
// text file, <dirExport><yyyyMMdd>\<yyyyMMdd><NN>\IM000000.D<NN> (NN the progressive), one record a
// line, fields separated by ";": the header (H), each customer (C), each document (F) followed by its
// rates (I). A customer with neither VAT number nor tax code, or a document without rates, is an error:
// the errors go to <dirExport><yyyyMMdd>\ErrLog_<folder>.txt and soloFattureErrore tells the caller.
using System;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using GSPInterface.ExportFatture;

namespace PluginExportFatture
{
    public class ExportZucchetti : IExportFatture
    {
        public string Export(DataSet ds, string dirExport, int progressivo, int codDitta, ref bool soloFattureErrore, ref string nomeCartella)
        {
            nomeCartella = DateTime.Now.ToString("yyyyMMdd") + progressivo.ToString("00");
            string giorno = dirExport + nomeCartella.Substring(0, 8) + "\\";
            string file = giorno + nomeCartella + "\\IM000000.D" + progressivo.ToString("00");
            Directory.CreateDirectory(giorno + nomeCartella);

            var righe = new StringBuilder();
            var errori = new StringBuilder();
            righe.AppendLine(Record("H", codDitta, progressivo, DateTime.Now.ToString("yyyyMMdd")));
            foreach (DataRow c in ds.Tables[0].Rows)
            {
                string nome = Testo(c["ragioneSociale"]) != "" ? Testo(c["ragioneSociale"]) : (Testo(c["cognome"]) + " " + Testo(c["nome"])).Trim();
                if (Testo(c["piva"]) == "" && Testo(c["cf"]) == "")
                    errori.AppendLine("Cliente " + nome + ": mancano partita IVA e codice fiscale");
                righe.AppendLine(Record("C", c["idCliente"], nome, c["piva"], c["cf"]));
            }
            foreach (DataRow f in ds.Tables[1].Rows)
            {
                DataRow[] aliquote = ds.Tables[2].Select("idordine = " + f["idordine"]);
                string data = Convert.ToDateTime(f["dataOrdine"]).ToString("yyyyMMdd");
                if (aliquote.Length == 0)
                    errori.AppendLine("Documento " + Testo(f["Protocollo"]) + " del " + data + ": nessuna aliquota IVA");
                righe.AppendLine(Record("F", f["idordine"], Convert.ToInt32(f["tipologia"]) == 2 ? "NC" : "FV", f["Protocollo"], data, f["idCliente"],
                    f["indirizzo"], f["cap"], f["comune"], f["provincia"], Importo(f["imponibile"]), Importo(f["imposta"]), Importo(f["totale"])));
                foreach (DataRow a in aliquote)
                    righe.AppendLine(Record("I", f["idordine"], Importo(a["iva"]), Importo(a["imponibile"]), Importo(a["imposta"])));
            }
            File.WriteAllText(file, righe.ToString());

            soloFattureErrore = errori.Length > 0;
            if (soloFattureErrore)
                File.WriteAllText(giorno + "ErrLog_" + nomeCartella + ".txt", errori.ToString());
            return file;
        }

        private static string Testo(object valore) => valore == null || valore is DBNull ? "" : valore.ToString().Trim();

        private static string Importo(object valore) => (valore is DBNull ? 0m : Convert.ToDecimal(valore)).ToString("0.00", CultureInfo.InvariantCulture);

        private static string Record(params object[] campi) => string.Join(";", campi.Select(c => Testo(c).Replace(";", ",")));
    }
}
