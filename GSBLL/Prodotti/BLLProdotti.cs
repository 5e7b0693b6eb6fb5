/*
 * Reads one page of the product list through the stored procedure dbo.Sel_ListaProdottiPaging into
 * a DataSet. The procedure runs on the current session's connection, and the paging, sorting, text
 * filter, language and shop values come from a DTOListaProdottiFiltri.
 */
using ServiceManager;
using System.Data;
using System.Data.SqlClient;
using GestionaleSempliceDataModels;
using GSModel.Prodotti;
using GestionaleSempliceDataModels.Service;

namespace GSBLL.Prodotti
{
    public class BLLProdotti : BaseManager<DTOProdotto, Prodotto, SrvProdotti>
    {
        public DataSet getLista(DTOListaProdottiFiltri filtri)
        {
            DataSet dataSet = new DataSet();

            // If the session connection is closed, Fill opens it and closes it again. If it is
            // already open, Fill leaves it open.
            SqlDataAdapter dataAdapter = new SqlDataAdapter("dbo.Sel_ListaProdottiPaging", CurrentSession.DbConnection);
            dataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure;

            dataAdapter.SelectCommand.Parameters.AddWithValue("@intPage", filtri.NPagina);
            dataAdapter.SelectCommand.Parameters.AddWithValue("@intPageSize", filtri.SizePagina);
            // Each '|' in the sort text becomes a space, so "Nome|DESC" is sent as "Nome DESC".
            // OrderBY must not be null, or Replace throws.
            dataAdapter.SelectCommand.Parameters.AddWithValue("@OrderBY", filtri.OrderBY.Replace("|", " "));
            dataAdapter.SelectCommand.Parameters.AddWithValue("@varchar", filtri.FiltroStringa);
            dataAdapter.SelectCommand.Parameters.AddWithValue("@IdLang", filtri.IdLingua);
            dataAdapter.SelectCommand.Parameters.AddWithValue("@AddCombinazioni", filtri.AddCombinazioni);
            dataAdapter.SelectCommand.Parameters.AddWithValue("@FlgMovMagazzino", filtri.FlgMovMagazzino);
            dataAdapter.SelectCommand.Parameters.AddWithValue("@idShop", filtri.IdShop);
            // Adds one table to the DataSet for each result set the procedure returns.
            dataAdapter.Fill(dataSet);
            return dataSet;
        }
    }
}
