/*
 * Service for Dat_AllegatiAzione on GSDataModel, with no members beyond BaseServiceGS.
 */
using GestionaleSempliceDataModels.Service;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace GestionaleSempliceDataModels.Service
{
    public class SrvDatAllegatiAzione : BaseServiceGS<Dat_AllegatiAzione>
    {
    }
}
