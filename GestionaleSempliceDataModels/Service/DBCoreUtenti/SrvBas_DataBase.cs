using GestionaleSempliceDataModels.DBCoreUtenti;
using GestionaleSempliceDataModels.Service;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace GestionaleSempliceDataModels.Service.DBCoreUtenti
{
    /// <summary>
    /// Service for Bas_DataBase, which lives in the DBCoreUtenti master database.
    /// </summary>
    public class SrvBas_DataBase : BaseServiceCoreUtenti<Bas_DataBase>
    {
    }
}
