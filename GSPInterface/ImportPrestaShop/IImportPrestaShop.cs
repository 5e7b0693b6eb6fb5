using System;
using GSModel.WPS;

namespace GSPInterface.ImportPrestaShop
{
    /// <summary>
    /// The PrestaShop import plug-in as the program loads it (GSPrestaShop LoadAssembly.vb) and as PlugingImportPrestaShop
    /// PluginImport implements it.
    /// </summary>
    public interface IImportPrestaShop
    {
        event Action<object> UpdateImportObject;
        event Action<string> UpdateStatusText;
        void Import(string filteridOrdine, DateTime DtDal);
        void Sincronizza(bool solonuovi);
        void SincronizzaMagazzino();
        void SincronizzaMovimento(int idmovimento, string idproduct, string idproductattribute, string idshop, string idshopgroup, string quantity, string segno);
        void StopElaborazione();
        void UpdateStatoOrdine(WebUpdateOrder prop);
        void CheckFlgImport();
    }
}
