using GestionaleSempliceDataModels.DBCoreUtenti;
using GestionaleSempliceDataModels.Service;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace GestionaleSempliceDataModels.Service.DBCoreUtenti
{
    /// <summary>
    /// Service for Bas_DataBase, which is built on BaseServiceGS and so uses the GSDataModel
    /// context.
    /// </summary>
    public class SrvBas_DataBase : BaseServiceGS<Bas_DataBase>
    {
    }
}
