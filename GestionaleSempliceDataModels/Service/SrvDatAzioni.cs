/*
 * Pages through actions by running the stored procedure Sel_ListaAzioniPaging on the GSDataModel
 * context; EF maps each returned column to the AzioneLista property of the same name.
 */
using GestionaleSempliceDataModels;
using GestionaleSempliceDataModels.Service;
using GSModel.Azioni;
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;
using System.Data.SqlClient;
using System.Linq;



namespace GestionaleSempliceDataModels.Service
{
    public class SrvDatAzioni : BaseServiceGS<Dat_Azioni>
    {
        public List<AzioneLista> ListaAzioniPaging(int Pagina, int PageSze, string orderby, string filtro, DateTime? dataAzioneDal, DateTime? dataAzioneAl, int Evase, int? idtipoazione)
        {
            try
            {

                // Parameters are reached by index below: 5 is @idTipoAzione, 6 @DataDal and 7
                // @DataAl. They start as DBNull, so an unset filter reaches SQL as NULL; a null
                // orderby or filtro likewise becomes DBNull.
                SqlParameter[] param = new SqlParameter[] {
                                                new SqlParameter("@intPage", Pagina),
                                                new SqlParameter("@intPageSize", PageSze),
                                                new SqlParameter("@OrderBY", (object)orderby ?? DBNull.Value),
                                                new SqlParameter("@varchar", (object)filtro ?? DBNull.Value),
                                                new SqlParameter("@Evase", Evase),
                                                new SqlParameter("@idTipoAzione", DBNull.Value),
                                                new SqlParameter("@DataDal", DBNull.Value),
                                                new SqlParameter("@DataAl", DBNull.Value),
                                                };

                // Each filter overwrites its slot only when given; for example, idtipoazione 3
                // sets param[5] to 3, while null leaves it NULL.
                if (idtipoazione!=null)
                {
                    param[5].Value =  idtipoazione;
                }
                if (dataAzioneDal != null)
                {
                    param[6].Value = dataAzioneDal;
                }
                if (dataAzioneAl != null)
                {
                    param[7].Value = dataAzioneAl;
                }
                   

                // The exec passes arguments to the procedure by position, in the order written
                // here, while each @name is filled from the SqlParameter of that name. The array
                // order can therefore differ from the text, as @DataDal and @DataAl do from
                // @Evase.
                return _context.Database.SqlQuery<AzioneLista>("exec Sel_ListaAzioniPaging @intPage,@intPageSize,@OrderBY,@varchar,@DataDal,@DataAl,@Evase,@idTipoAzione", param).ToList();
            }
            catch (Exception)
            {

                // A bare throw rethrows with the original stack trace, so callers see the same
                // exception as without the try.
                throw;
            }

        }


    }
}
