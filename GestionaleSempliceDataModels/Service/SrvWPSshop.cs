/*
 * Service for WPS_shop on GSDataModel, with only the inherited BaseServiceGS operations.
 */
using GestionaleSempliceDataModels.Service;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace GestionaleSempliceDataModels.Service
{
    public class SrvWPSshop : BaseServiceGS<WPS_shop>
    {
    }
}
