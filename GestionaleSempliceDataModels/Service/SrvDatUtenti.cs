/*
 * Service for Dat_Utenti that works on the DBCoreUtenti context, through BaseServiceCoreUtenti,
 * rather than on GSDataModel.
 */
using GestionaleSempliceDataModels.DBCoreUtenti;
using GestionaleSempliceDataModels.Service.DBCoreUtenti;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace GestionaleSempliceDataModels.Service
{
    public class SrvDatUtenti : BaseServiceCoreUtenti<Dat_Utenti>
    {
    }
}
