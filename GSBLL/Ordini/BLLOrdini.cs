/*
 * Provides order logic with three jobs: reading one order as a DTO, loading a paged and filtered
 * order list, and creating a unique reference code. getLista calls the stored procedure
 * Sel_ListaOrdiniPaging over CurrentSession's connection and returns the raw DataSet.
 * GenerateReferenceCode draws random 10-symbol codes. It keeps drawing until the order service
 * finds no order with that RifeOrdine.
 */
using System;
using System.Linq;
using System.Text;
using GSModel.Ordini;
using GSModel;
using GestionaleSempliceDataModels;
using GestionaleSempliceDataModels.Service;
using ServiceManager;
using System.Data.SqlClient;
using System.Data;

namespace GSBLL.Ordini
{
    public class BLLOrdini : BaseManager<DTOOrdine, GestionaleSempliceDataModels.Ordine, SrvOrdini>
    {
        /// <summary>
        /// OVERRIDE GET
        /// </summary>
        /// <param name="id"></param>
        /// <returns></returns>
        public DTOOrdine Get(long id)
        {
            // Returns the service's DTOOrdine directly, with no mapping step here.
            return _service.Get(id);
        }

        public DataSet getLista(DTOListaOrdiniFiltri filtri)
        {
            DataSet ds = new DataSet();
            SqlDataAdapter sdr = new SqlDataAdapter("dbo.Sel_ListaOrdiniPaging", CurrentSession.DbConnection);
            sdr.SelectCommand.CommandType = System.Data.CommandType.StoredProcedure;
            sdr.SelectCommand.Parameters.AddWithValue("@intPage", filtri.NPagina);
            sdr.SelectCommand.Parameters.AddWithValue("@intPageSize", filtri.SizePagina);
            // OrderBY arrives with '|' as the separator. For example, "data|DESC" becomes "data
            // DESC" for the procedure.
            sdr.SelectCommand.Parameters.AddWithValue("@OrderBY", filtri.OrderBY.Replace("|", " "));            
            sdr.SelectCommand.Parameters.AddWithValue("@varchar", filtri.filtro);
            sdr.SelectCommand.Parameters.AddWithValue("@ckSped", filtri.ckSped);
            sdr.SelectCommand.Parameters.AddWithValue("@idVettore", filtri.idVettore);
            sdr.SelectCommand.Parameters.AddWithValue("@idShop", filtri.idShop);
            // A missing date is sent as DBNull.Value because a parameter whose value is null is
            // not sent as SQL NULL.
            if (!filtri.DataDal.HasValue)
            {
                sdr.SelectCommand.Parameters.AddWithValue("@DataDal", DBNull.Value);
            }
            else
            {
                sdr.SelectCommand.Parameters.AddWithValue("@DataDal", filtri.DataDal);
            }
            // The end date follows the same rule as the start date: no value means DBNull.
            if (!filtri.DataAl.HasValue)
            {
                sdr.SelectCommand.Parameters.AddWithValue("@DataAl", DBNull.Value);
            }
            else
            {
                sdr.SelectCommand.Parameters.AddWithValue("@DataAl", filtri.DataAl);
            }
            sdr.SelectCommand.Parameters.AddWithValue("@NumDoc", filtri.NumDoc);
            // Fill opens and closes the connection itself if it is closed. Each result set of the
            // procedure becomes a table in ds.
            sdr.Fill(ds);
            return ds;
        }

        /// <summary>
        /// /SERVIZIO CHE GENERA UNA CHIAVE IN MODO RANDOM A LUNGEZZA 10 e controlla se nn ci siano in memoria
        /// </summary>
        /// <returns></returns>
        public string GenerateReferenceCode()
        {
            string id;
            do
            {
                StringBuilder builder = new StringBuilder();
                ((from e in Enumerable.Range(65, 26).Select(e => ((Char)e).ToString()).Concat(Enumerable.Range(97, 26).Select(e => ((Char)e).ToString())).Concat(Enumerable.Range(0, 10).Select(e => e.ToString()))
                       orderby Guid.NewGuid()
                       select e).Take(10)).ToList().ForEach(e => builder.Append(e));
                // Upper-casing happens after picking, so one letter can appear twice. For example,
                // 'a' and 'A' both become 'A'.
                id = builder.ToString().ToUpper();
            }
            while (_service.FindAll(f => f.RifeOrdine.Equals(id)).FirstOrDefault() != null);
            return id;
        }

        
    }
}
