/*
 * Service for Ordine whose Get returns a DTOOrdine built by the stored procedure Sel_FatturaByID
 * instead of reading the entity set.
 */
using GestionaleSempliceDataModels;
using GestionaleSempliceDataModels.Service;
using GSModel.Ordini;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;
using System.Data.Entity.Migrations;
using System.Data.SqlClient;
using System.Linq;

namespace GestionaleSempliceDataModels.Service
{
    public class SrvOrdini : BaseServiceGS<Ordine>
    {
        public GSModel.Ordini.DTOOrdine Get(long id)
        {
            SqlParameter[] param = new SqlParameter[] {
                                                new SqlParameter("@idOrdine", id),
                                                };

           
            // FirstOrDefault takes the first row the procedure returns, or null when it returns
            // none, as with an unknown id.
            return _context.Database.SqlQuery<GSModel.Ordini.DTOOrdine>("exec Sel_FatturaByID @idOrdine", param).FirstOrDefault();
        }
    }
}
