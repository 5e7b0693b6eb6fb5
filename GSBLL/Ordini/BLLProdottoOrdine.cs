/*
 * Exposes the shared BaseManager operations for order product lines, linking their DTO, entity and
 * service types.
 */
using GSModel.Ordini;
using GSModel;
using ServiceManager;
using GestionaleSempliceDataModels;
using GestionaleSempliceDataModels.Service;
using System.Data.SqlClient;

namespace GSBLL.Ordini
{
    public class BLLProdottoOrdine : BaseManager<DTOProdottoOrdine, ProdottoOrdine, SrvProdottoOrdine>
    {
    }
}
