using System.Data;

namespace GSPInterface.ExportFatture
{
    /// <summary>
    /// The invoice export plug-in as GSPrestaShop loads it (LoadAssembly.vb) and calls it
    /// (FrmProsLiqIVA.StampeEExport.vb): writes the export of the invoices in ds and returns the file path.
    /// </summary>
    public interface IExportFatture
    {
        string Export(DataSet ds, string dirExport, int progressivo, int codDitta, ref bool soloFattureErrore, ref string nomeCartella);
    }
}
